' Maps one TransportCompany table row onto a business object whose values live in a single DataRow
' (mDataRow), and supplies the filtering, loading, saving, deleting, reactivating and listing the
' base business class drives. The nested FilterArguments builds filters keyed by table and column,
' FieldNames holds column names and the full-row SELECT, and the typed properties read and write
' mDataRow directly. For Local and Remote client types most operations go to
' mSysArgs.DalvaVanProvider; otherwise SQL is built here and run through mDb within
' mDbTransaction, with ConcurTimeStamp guarding updates. Saves validate first, and deletes pass
' DeleteRecordOK before running.
Option Strict On
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Text
Imports System.Data.SqlClient
Imports DorleZa.RegistryWrappers
Imports System.Data.Common
Imports System.Runtime.Serialization

''' <summary>
''' Serializable through the DataContract attribute. Every value lives in mDataRow, whose columns
''' are laid out by mDataTableInit, and OldId holds the key used by the last load or save, which the
''' update command and the timestamp check rely on.
''' </summary>
<DataContract()>
Public Class TransportCompany
    Inherits BaseBusinessClass

#Region " Class Variables "

    ''' <summary>
    ''' Column name of the description, reused as the display member, as a filter key and as a save
    ''' parameter name, so changing it changes all of these at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TransportCompanyDescription"
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon, so it appears in messages built from that
    ''' property, such as the DeleteRecordOK error text.
    ''' </summary>
    Public Const ClassNameToText As String = "Transport Company"
    ''' <summary>
    ''' Schema-qualified, bracketed table name; FilterArguments keys every filter by this string
    ''' plus a column name, and TableName and the property attributes carry it too.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[TransportCompany]"

#End Region

#Region " FilterArguments "
    ''' <summary>
    ''' Filter builder for this table. Each property's optional arithOperator picks the comparison
    ''' used when a value is set, for example Id("&lt;&gt;") = 5 for a not-equal test; the getter
    ''' ignores the operator and returns the stored value, or the default given as the third
    ''' argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new instance starts with the base class's default DeletedDate parameter. Most
            ' single-record lookups in this class call ClearFilterParameters before setting their
            ' own values, while the ByDeletedDate and foreign-key list helpers and
            ' DeleteAllRecords do not.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "TransportCompanyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "TransportCompanyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "TransportCompanyCode", "")
            End Get
            Set(ByVal value As String)
                ' Text columns are filtered as DbType.AnsiString, while
                ' SaveRecordDbCommandCreateAddParameters sends the same columns as DbType.String.
                SetFilter(TABLE_NAME, "TransportCompanyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Sets a from/to pair on DeletedDate through the base SetDateRange, rather than a
            ' single comparison with an operator.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Byte-array filters default to Nothing; IsTimeStampCurrent sets this one with the
                ' "=" operator to compare the stored row version.
                Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property CurrentFuelLevy(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "CurrentFuelLevy", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "CurrentFuelLevy", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Colour(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "Colour", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Colour", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EmailAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "EmailAddress", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "EmailAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FreightEdiExportFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "FreightEdiExportFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FreightEdiExportFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ContactDetails(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ContactDetails", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ContactDetails", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InsuranceCompany(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "InsuranceCompany", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InsuranceCompany", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property UseForTruckloads(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "UseForTruckloads", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "UseForTruckloads", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IncludeLogoOnDispatchDocs(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "IncludeLogoOnDispatchDocs", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IncludeLogoOnDispatchDocs", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property TransportCompanyLogo(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(TABLE_NAME, "TransportCompanyLogo", CType(Nothing, Byte()))
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "TransportCompanyLogo", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property AccountNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "AccountNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "AccountNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GstNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "GstNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GstNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "CustomFileFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CustomFileFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EdiDeliveryMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "EdiDeliveryMethodId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "EdiDeliveryMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Scac(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The Scac property maps to the upper-case SCAC column, as it does in FieldNames
                ' and GetPropertysFieldName.
                Return GetFilterValue(TABLE_NAME, "SCAC", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SCAC", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExternalPackagingAccount(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ExternalPackagingAccount", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ExternalPackagingAccount", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region " FieldNames "

    ''' <summary>
    ''' Column-name constants, the full-row SELECT and the ordered column list; Id and
    ''' TransportCompanyId both name the key column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "TransportCompanyId"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CurrentFuelLevy As String = "CurrentFuelLevy"
        Public Const Colour As String = "Colour"
        Public Const EmailAddress As String = "EmailAddress"
        Public Const FreightEdiExportFormatId As String = "FreightEdiExportFormatId"
        Public Const ContactDetails As String = "ContactDetails"
        Public Const InsuranceCompany As String = "InsuranceCompany"
        Public Const UseForTruckloads As String = "UseForTruckloads"
        Public Const IncludeLogoOnDispatchDocs As String = "IncludeLogoOnDispatchDocs"
        Public Const TransportCompanyLogo As String = "TransportCompanyLogo"
        Public Const AccountNumber As String = "AccountNumber"
        Public Const GstNumber As String = "GstNumber"
        Public Const CustomFileFormatId As String = "CustomFileFormatId"
        Public Const EdiDeliveryMethodId As String = "EdiDeliveryMethodId"
        Public Const Scac As String = "SCAC"
        Public Const ExternalPackagingAccount As String = "ExternalPackagingAccount"

        ''' <summary>
        ''' Selects every column in FieldNames order with no WHERE clause; GetOpenRecordSelect
        ''' returns it, and TransportCompanys passes it to CreateCommand together with the filter
        ''' arguments.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
                                                     " TransportCompanyId" &
                                                    ", TransportCompanyCode" &
                                                    ", TransportCompanyDescription" &
                                                    ", DeletedDate" &
                                                    ", CreatedDateTime" &
                                                    ", ConcurTimeStamp" &
                                                    ", CurrentFuelLevy" &
                                                    ", Colour" &
                                                    ", EmailAddress" &
                                                    ", FreightEdiExportFormatId" &
                                                    ", ContactDetails" &
                                                    ", InsuranceCompany" &
                                                    ", UseForTruckloads" &
                                                    ", IncludeLogoOnDispatchDocs" &
                                                    ", TransportCompanyLogo" &
                                                    ", AccountNumber" &
                                                    ", GstNumber" &
                                                    ", CustomFileFormatId" &
                                                    ", EdiDeliveryMethodId" &
                                                    ", SCAC" &
                                                    ", ExternalPackagingAccount" &
                                                    " FROM [dbo].[TransportCompany]"

        ''' <summary>
        ''' Builds a new array on each call, in the same column order as OpenRecordSelect.
        ''' GetFieldNames and InitDataRow both use it, so a new table column has to be added here as
        ''' well as to the SELECT, mDataTableInit and the save parameters.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() { _
                                "TransportCompanyId",
                                TransportCompanyCode,
                                TransportCompanyDescription,
                                DeletedDate,
                                CreatedDateTime,
                                ConcurTimeStamp,
                                CurrentFuelLevy,
                                Colour,
                                EmailAddress,
                                FreightEdiExportFormatId,
                                ContactDetails,
                                InsuranceCompany,
                                UseForTruckloads,
                                IncludeLogoOnDispatchDocs,
                                TransportCompanyLogo,
                                AccountNumber,
                                GstNumber,
                                CustomFileFormatId,
                                EdiDeliveryMethodId,
                                Scac,
                                ExternalPackagingAccount
                                }
        End Function

    End Class

#End Region

#Region " Class Property Declarations "

    ''' <summary>
    ''' Backing field for SkipDeleteChildren; each constructor sets it True.
    ''' </summary>
    Private _SkipDeleteChildren As Boolean

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Lets the base class build filters of this table's type without knowing the nested class.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property's member name into its column name, e.g. the ID property to
    ''' TransportCompanyId and Scac to SCAC. Any other member, such as the FreightEdiExportFormat
    ''' navigation property or SkipDeleteChildren, raises NotSupportedException naming that member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID" : fieldName = "TransportCompanyId"
            Case "TransportCompanyCode" : fieldName = "TransportCompanyCode"
            Case DISPLAY_FIELDNAME : fieldName = DISPLAY_FIELDNAME
            Case "DeletedDate" : fieldName = "DeletedDate"
            Case "CreatedDateTime" : fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp" : fieldName = "ConcurTimeStamp"
            Case "CurrentFuelLevy" : fieldName = "CurrentFuelLevy"
            Case "Colour" : fieldName = "Colour"
            Case "EmailAddress" : fieldName = "EmailAddress"
            Case "FreightEdiExportFormatId" : fieldName = "FreightEdiExportFormatId"
            Case "ContactDetails" : fieldName = "ContactDetails"
            Case "InsuranceCompany" : fieldName = "InsuranceCompany"
            Case "UseForTruckloads" : fieldName = "UseForTruckloads"
            Case "IncludeLogoOnDispatchDocs" : fieldName = "IncludeLogoOnDispatchDocs"
            Case "TransportCompanyLogo" : fieldName = "TransportCompanyLogo"
            Case "AccountNumber" : fieldName = "AccountNumber"
            Case "GstNumber" : fieldName = "GstNumber"
            Case "CustomFileFormatId" : fieldName = "CustomFileFormatId"
            Case "EdiDeliveryMethodId" : fieldName = "EdiDeliveryMethodId"
            Case "Scac" : fieldName = "SCAC"
            Case "ExternalPackagingAccount" : fieldName = "ExternalPackagingAccount"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    ''' <summary>
    ''' When True, DeleteChildren returns success at once and no child rows are deleted; since every
    ''' constructor sets it True, cascading needs an explicit False from the caller.
    ''' </summary>
    Public Property SkipDeleteChildren() As Boolean
        Get
            Return _SkipDeleteChildren
        End Get
        Set(ByVal value As Boolean)
            _SkipDeleteChildren = value
        End Set
    End Property

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region " Overrides "

    ''' <summary>
    ''' Returns the same text as UniqueDescription, so lists and debug output show the code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Consists of TransportCompanyCode alone; a record with code "ABC" describes itself as "ABC".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sbUnique As New StringBuilder
            If sbUnique.Length > 0 Then sbUnique.Append(", ")
            sbUnique.Append(Me.TransportCompanyCode)
            Return sbUnique.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember, PrimaryKeyFieldName, ValueMember, DisplayMember and TableName tell the base
    ''' class and bound controls which columns to use: the code is searched, the key is bound as the
    ''' value and the description is displayed.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "TransportCompanyCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "TransportCompanyId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "TransportCompanyId"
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
    ''' Boxed Object key. A DBNull key reads as 0, the same value OpenRecord rejects, Clone writes
    ''' and RecordData treats as new; setting Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("TransportCompanyId")) Then Return 0
            Return mDataRow("TransportCompanyId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("TransportCompanyId") = System.DBNull.Value
            Else
                mDataRow("TransportCompanyId") = value
            End If
        End Set
    End Property

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' The setter trims, and Trim turns Nothing into an empty string, so this property never writes
    ''' Nothing; the getter casts directly and throws InvalidCastException if a loaded row holds
    ''' DBNull. StringLength and Required are data-annotation metadata; ValidateRecord itself only
    ''' checks that the code is not empty.
    ''' </summary>
    <DisplayName("Code")> <RadPropertyKey(TABLE_NAME, "TransportCompanyCode")> <StringLength(10), Required(ErrorMessage:="Code is required")> Public Property TransportCompanyCode() As String
        Get
            Return CType(mDataRow("TransportCompanyCode"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("TransportCompanyCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Same trimming and casting rules as the code; the column name comes from DISPLAY_FIELDNAME,
    ''' so this is also the DisplayMember shown in lists.
    ''' </summary>
    <DisplayName("Description")> <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> <StringLength(50), Required(ErrorMessage:="Description is required")> Public Property TransportCompanyDescription() As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Setting Nothing, which for DateTime is DateTime.MinValue, is turned into
    ''' Constants.EmptyDateValue. Any other value sets RecordIsDeleted, so assigning a date here is
    ''' how a record is flagged as deleted, and assigning EmptyDateValue clears the flag. The getter
    ''' casts without a DBNull check.
    ''' </summary>
    <DisplayName("Deleted Date")> <RadPropertyKey(TABLE_NAME, "DeletedDate")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow("DeletedDate"), DateTime)
        End Get
        Set(ByVal value As DateTime)
            If value = Nothing Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. AddNew stamps it from the local clock, and the insert statement does not list
    ''' this column. The column has no default in mDataTableInit, so a row not prepared by AddNew
    ''' holds DBNull, which reads as Nothing, i.e. DateTime.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time")> <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return CType(mDataRow("CreatedDateTime"), DateTime)
        End Get
    End Property

    ''' <summary>
    ''' Row version read back after each save; UIHint hides it in generated forms. DBNull reads as
    ''' Nothing, which IsTimeStampCurrent then puts into its filter.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> <UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Percentage value; GetFuelLevyAsPercentage turns it into a multiplier and ValidateRecord
    ''' rejects values below zero.
    ''' </summary>
    <DisplayName("Current Fuel Levy")> <RadPropertyKey(TABLE_NAME, "CurrentFuelLevy")> <StringLength(12), Required(ErrorMessage:="Current Fuel Levy is required")> Public Property CurrentFuelLevy() As Decimal
        Get
            Return CType(mDataRow("CurrentFuelLevy"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow("CurrentFuelLevy") = value
        End Set
    End Property

    <DisplayName("Colour")> <RadPropertyKey(TABLE_NAME, "Colour")> Public Property Colour() As Integer
        Get
            Return CType(mDataRow("Colour"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("Colour") = value
        End Set
    End Property

    <DisplayName("Email Address")> <RadPropertyKey(TABLE_NAME, "EmailAddress")> <DataType(DataType.EmailAddress)> Public Property EmailAddress() As String
        Get
            Return CType(mDataRow("EmailAddress"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("EmailAddress") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Defaults to -1 in mDataTableInit; -1 is what the FreightEdiExportFormat property treats as
    ''' no linked record, and ValidateRecord forces it to -1 when the registry setting disables
    ''' freight EDI export.
    ''' </summary>
    <DisplayName("Freight Edi Export Format")> <RadPropertyKey(TABLE_NAME, "FreightEdiExportFormatId")> <Required(ErrorMessage:="Freight Edi Export Format is required"), UIHint("DDLFreightEdiExportFormats"), RadListFilter(True)> Public Property FreightEdiExportFormatId() As Integer
        Get
            Return CType(mDataRow("FreightEdiExportFormatId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("FreightEdiExportFormatId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached related record, reused across reads of the property below and reloaded only when its
    ''' ID no longer matches the foreign key.
    ''' </summary>
    Private _freightEdiExportFormat As FreightEdiExportFormat
    ''' <summary>
    ''' Lazily loads the related export format record. The first read creates it on the same system
    ''' arguments and transaction and calls AddNew. On each read, if its ID differs from
    ''' FreightEdiExportFormatId, a key of -1 resets it to a blank new record and any other key
    ''' opens that record. For example, changing the key from 3 to 7 reopens record 7 on the next
    ''' read, while reading again with 7 reuses the cache.
    ''' </summary>
    Public ReadOnly Property FreightEdiExportFormat() As FreightEdiExportFormat
        Get
            If _freightEdiExportFormat Is Nothing Then
                _freightEdiExportFormat = New FreightEdiExportFormat(Me.mSysArgs, Me.mDbTransaction)
                _freightEdiExportFormat.AddNew()
            End If
            With _freightEdiExportFormat
                If CInt(.ID) <> Me.FreightEdiExportFormatId Then
                    If Me.FreightEdiExportFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(Me.FreightEdiExportFormatId)

                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the field makes the next read build a fresh instance. The
                            ' With block keeps its own reference, so .ClassNameAsWords below still
                            ' reads from the instance whose open failed.
                            _freightEdiExportFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _freightEdiExportFormat
        End Get
    End Property

    ''' <summary>
    ''' Multiline text, trimmed on set like the other string properties.
    ''' </summary>
    <DisplayName("Contact Details")> <RadPropertyKey(TABLE_NAME, "ContactDetails")> <DataType(DataType.MultilineText)> Public Property ContactDetails() As String
        Get
            Return CType(mDataRow("ContactDetails"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("ContactDetails") = Trim(value)
        End Set
    End Property

    <DisplayName("Insurance Company")> <RadPropertyKey(TABLE_NAME, "InsuranceCompany")> <StringLength(50)> Public Property InsuranceCompany() As String
        Get
            Return CType(mDataRow("InsuranceCompany"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("InsuranceCompany") = Trim(value)
        End Set
    End Property

    <DisplayName("Use For Truckloads")> <RadPropertyKey(TABLE_NAME, "UseForTruckloads")> <UIHint("CheckBox")> Public Property UseForTruckloads() As Boolean
        Get
            Return CType(mDataRow("UseForTruckloads"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            mDataRow("UseForTruckloads") = value
        End Set
    End Property

    <DisplayName("Include Logo On Dispatch Docs")> <RadPropertyKey(TABLE_NAME, "IncludeLogoOnDispatchDocs")> <UIHint("CheckBox")> Public Property IncludeLogoOnDispatchDocs() As Boolean
        Get
            Return CType(mDataRow("IncludeLogoOnDispatchDocs"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            mDataRow("IncludeLogoOnDispatchDocs") = value
        End Set
    End Property

    ''' <summary>
    ''' Raw image bytes; DBNull reads as Nothing, and SaveRecordDbCommandCreateAddParameters turns
    ''' Nothing back into DBNull when saving.
    ''' </summary>
    <DisplayName("Transport Company Logo")> <RadPropertyKey(TABLE_NAME, "TransportCompanyLogo")> Public Property TransportCompanyLogo() As Byte()
        Get
            If IsDBNull(mDataRow("TransportCompanyLogo")) Then Return Nothing
            Return CType(mDataRow("TransportCompanyLogo"), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow("TransportCompanyLogo") = value
        End Set
    End Property

    <DisplayName("Account Number")> <RadPropertyKey(TABLE_NAME, "AccountNumber")> <StringLength(10)> Public Property AccountNumber() As String
        Get
            Return CType(mDataRow("AccountNumber"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("AccountNumber") = Trim(value)
        End Set
    End Property

    <DisplayName("Gst Number")> <RadPropertyKey(TABLE_NAME, "GstNumber")> <StringLength(50)> Public Property GstNumber() As String
        Get
            Return CType(mDataRow("GstNumber"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("GstNumber") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Defaults to -1. ValidateRecord rejects only 0, so the default passes that check, and the
    ''' CustomFileFormat property treats -1 as no linked record.
    ''' </summary>
    <DisplayName("Custom File Format")> <RadPropertyKey(TABLE_NAME, "CustomFileFormatId")> <Required(ErrorMessage:="Custom File Format is required"), UIHint("DDLCustomFileFormats"), RadListFilter(True)> Public Property CustomFileFormatId() As Integer
        Get
            Return CType(mDataRow("CustomFileFormatId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("CustomFileFormatId") = value
        End Set
    End Property

    Private _customFileFormat As CustomFileFormat
    ''' <summary>
    ''' Same lazy-load and cache rules as FreightEdiExportFormat, keyed on CustomFileFormatId; a
    ''' failed open clears _customFileFormat and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property CustomFileFormat() As CustomFileFormat
        Get
            If _customFileFormat Is Nothing Then
                _customFileFormat = New CustomFileFormat(Me.mSysArgs, Me.mDbTransaction)
                _customFileFormat.AddNew()
            End If
            With _customFileFormat
                If CInt(.ID) <> Me.CustomFileFormatId Then
                    If Me.CustomFileFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(Me.CustomFileFormatId)

                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _customFileFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customFileFormat
        End Get
    End Property

    <DisplayName("Edi Delivery Method")> <RadPropertyKey(TABLE_NAME, "EdiDeliveryMethodId")> <Required(ErrorMessage:="Edi Delivery Method is required"), UIHint("DDLEdiDeliveryMethods"), RadListFilter(True)> Public Property EdiDeliveryMethodId() As Integer
        Get
            Return CType(mDataRow("EdiDeliveryMethodId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("EdiDeliveryMethodId") = value
        End Set
    End Property

    Private _ediDeliveryMethod As EdiDeliveryMethod
    ''' <summary>
    ''' Same lazy-load and cache rules, keyed on EdiDeliveryMethodId; a failed open clears
    ''' _ediDeliveryMethod and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property EdiDeliveryMethod() As EdiDeliveryMethod
        Get
            If _ediDeliveryMethod Is Nothing Then
                _ediDeliveryMethod = New EdiDeliveryMethod(Me.mSysArgs, Me.mDbTransaction)
                _ediDeliveryMethod.AddNew()
            End If
            With _ediDeliveryMethod
                If CInt(.ID) <> Me.EdiDeliveryMethodId Then
                    If Me.EdiDeliveryMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(Me.EdiDeliveryMethodId)

                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _ediDeliveryMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _ediDeliveryMethod
        End Get
    End Property

    <DisplayName("SCAC")> <RadPropertyKey(TABLE_NAME, "SCAC")> <StringLength(10)> Public Property Scac() As String
        Get
            Return CType(mDataRow("SCAC"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("SCAC") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Up to 100 characters per its StringLength metadata; trimmed on set.
    ''' </summary>
    <DisplayName("External Packaging Account")> <RadPropertyKey(TABLE_NAME, "ExternalPackagingAccount")> <StringLength(100)> Public Property ExternalPackagingAccount() As String
        Get
            Return CType(mDataRow("ExternalPackagingAccount"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("ExternalPackagingAccount") = Trim(value)
        End Set
    End Property

#End Region

#Region " Child Collections "

    ''' <summary>
    ''' Each child collection is queried afresh on every read through a throwaway child instance on
    ''' this object's system arguments and transaction. Nothing is cached, so reading a collection
    ''' inside a loop repeats the query. The date argument passed is this record's CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property CreditNotes As List(Of CreditNote)
        Get
            Dim child As New CreditNote(mSysArgs, mDbTransaction)
            Return child.ListAsCreditNotesByTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property DefaultTransportCosts As List(Of DefaultTransportCost)
        Get
            Dim child As New DefaultTransportCost(mSysArgs, mDbTransaction)
            Return child.ListAsDefaultTransportCostsByTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Despatchs As List(Of Despatch)
        Get
            Dim child As New Despatch(mSysArgs, mDbTransaction)
            ' Despatch links through its LocalTransportCompanyId column rather than a column named
            ' TransportCompanyId; DeleteRecordOK, DeleteChildren and ReActivateChildRecords use
            ' the same link.
            Return child.ListAsDespatchsByLocalTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Drivers As List(Of Driver)
        Get
            Dim child As New Driver(mSysArgs, mDbTransaction)
            Return child.ListAsDriversByTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property EntityAddresss As List(Of EntityAddress)
        Get
            Dim child As New EntityAddress(mSysArgs, mDbTransaction)
            Return child.ListAsEntityAddresssByTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property FreightLegs As List(Of FreightLeg)
        Get
            Dim child As New FreightLeg(mSysArgs, mDbTransaction)
            Return child.ListAsFreightLegsByTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property FreightLegInvoices As List(Of FreightLegInvoice)
        Get
            Dim child As New FreightLegInvoice(mSysArgs, mDbTransaction)
            Return child.ListAsFreightLegInvoicesByTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property FreightLegTemplates As List(Of FreightLegTemplate)
        Get
            Dim child As New FreightLegTemplate(mSysArgs, mDbTransaction)
            Return child.ListAsFreightLegTemplatesByTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property FreightTimess As List(Of FreightTimes)
        Get
            Dim child As New FreightTimes(mSysArgs, mDbTransaction)
            Return child.ListAsFreightTimessByTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property InwardsReceipts As List(Of InwardsReceipt)
        Get
            Dim child As New InwardsReceipt(mSysArgs, mDbTransaction)
            Return child.ListAsInwardsReceiptsByTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property MasterPurchaseOrders As List(Of MasterPurchaseOrder)
        Get
            Dim child As New MasterPurchaseOrder(mSysArgs, mDbTransaction)
            Return child.ListAsMasterPurchaseOrdersByTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property OrderTemplates As List(Of OrderTemplate)
        Get
            Dim child As New OrderTemplate(mSysArgs, mDbTransaction)
            Return child.ListAsOrderTemplatesByTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property TruckLoads As List(Of TruckLoad)
        Get
            Dim child As New TruckLoad(mSysArgs, mDbTransaction)
            Return child.ListAsTruckLoadsByTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' The packaging supplier accounts follow the same pattern, and ReActivateChildRecords walks
    ''' them as well.
    ''' </summary>
    Public ReadOnly Property TwoIcTransportCompanyPackagingSupplierAccounts As List(Of TwoIcTransportCompanyPackagingSupplierAccount)
        Get
            Dim child As New TwoIcTransportCompanyPackagingSupplierAccount(mSysArgs, mDbTransaction)
            Return child.ListAsTwoIcTransportCompanyPackagingSupplierAccountsByTransportCompanyId(CInt(ID), CreatedDateTime)
        End Get
    End Property

#End Region

#Region " Base Property Overriding "

    ''' <summary>
    ''' Starts a blank unsaved record. mbIsNew makes SaveRecord insert, OldId 0 means no stored key,
    ''' and the fresh row takes the defaults from mDataTableInit: key 0, foreign keys -1 and empty
    ''' strings.
    ''' </summary>
    Public Overrides Sub AddNew()

        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' The local clock is used here, whereas DeleteRecord compares DeletedDate against the
        ' server date.
        mDataRow("CreatedDateTime") = DateTime.Now
        ' Writes the empty-date marker explicitly so the row agrees with RecordIsDeleted, cleared
        ' above.
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: all values stay, the key becomes 0 and mbIsNew
    ''' makes the next SaveRecord insert. CreatedDateTime and ConcurTimeStamp keep the source values
    ''' in the row, but the insert lists neither column.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow("TransportCompanyId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull key means no record. Any other value is cast to Integer, with Nothing becoming 0,
    ''' and checked through a cleared filter holding only the Id; a value that cannot be converted
    ''' throws InvalidCastException.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        Else
            Dim oArgs As New FilterArguments
            With oArgs
                .ClearFilterParameters()
                .Id() = CType(value, Integer)
            End With
            Return RecordExists(oArgs)
        End If

    End Function

    ''' <summary>
    ''' Builds a template row from a throwaway instance's table so the base overload can fill the
    ''' caller's row, passed ByRef, with this class's columns in FieldNames order.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        Dim newDataRow As DataRow

        Dim x As New TransportCompany(mSysArgs, mDbTransaction)
        newDataRow = x.mDataTable.NewRow

        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Resolves a code to its integer key through the base class's generic lookup.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region " Overriding Methods "

    ''' <summary>
    ''' Gives the base class the same column list InitDataRow uses.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Key 0 is rejected with a Failure result before any query, and so is Nothing, which CType
    ''' turns into 0. Otherwise the record opens through a cleared filter on Id alone; a DBNull key
    ''' throws InvalidCastException at the cast.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        Else
            Dim oArgs As New FilterArguments
            With oArgs
                .ClearFilterParameters()
                .Id() = CType(value, Integer)
            End With

            Return OpenRecordByFilterArguments(oArgs)
        End If

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by code with a cleared filter holding only the code, so the Id and code lookups share
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Function OpenRecordByTransportCompanyCode(ByVal transportCompanyCode As String) As IMethodResult
        Dim oArgs As New FilterArguments
        With oArgs
            .ClearFilterParameters()
            .TransportCompanyCode() = transportCompanyCode
        End With
        Return OpenRecordByFilterArguments(oArgs)
    End Function

    Public Function RecordExistsForTransportCompanyCode(ByVal transportCompanyCode As String) As Boolean
        Dim oArgs As New FilterArguments
        With oArgs
            .ClearFilterParameters()
            .TransportCompanyCode() = transportCompanyCode
        End With
        Return RecordExists(oArgs)
    End Function

    ''' <summary>
    ''' The parameterless save defers to the base class; the overload below holds this class's save
    ''' logic.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Order of work: pick Add or Update from mbIsNew; hand Local or Remote saves to the provider;
    ''' otherwise validate in memory and against the database, return on errors or when nothing
    ''' changed, run the insert or update, read back key and row version, audit, accept changes,
    ''' broadcast, then record OldId. Validation runs before the change check, so an unchanged
    ''' record that fails validation still returns its errors.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult()
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                Dim myResult As IMethodResult = New MethodResult()
                ' The provider fills myResult.ErrorMessage on failure; the broadcast carries Me.ID
                ' only after a successful provider save.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, Me.ID)
                    End If
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return myResult
        End Select

        ' Cleared up front so only a concurrency miss in this call leaves it set.
        Me.ReOpenRequired = False

        'Validate message record
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()

        ' Adds the duplicate-code and stale-timestamp errors to the in-memory ones, so the caller
        ' gets both kinds in one MethodResult.
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' When the row has no changes nothing is written, audited or broadcast, and mbIsNew and
        ' OldId stay as they were.
        If HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' ExecuteNonQuery counts only rows touched by the INSERT or UPDATE, not the trailing
            ' SELECT. An update whose ConcurTimeStamp no longer matches touches 0 rows, so this
            ' returns Concur and sets ReOpenRequired while the in-memory row keeps its pending
            ' changes.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Concur)
            End If

            If mbIsNew Then
                ' ReturnId is filled by the SCOPE_IDENTITY select in the insert batch; updates
                ' keep their key and skip this.
                mDataRow("TransportCompanyId") = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
            End If

            If "ConcurTimeStamp".Length > 0 Then
                ' Stores the row version the database now holds, so the next update's WHERE clause
                ' and IsTimeStampCurrent compare against it.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            ' Auditing runs before AcceptChanges, which replaces the row's original values with
            ' the current ones; anything comparing old and new values must see the row before that
            ' call.
            SaveRecordAudit(action)
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(action, Me.ID)
            End If

            ' OldId is what CreateUpdateDbCommand binds to @WhereId and IsTimeStampCurrent filters
            ' on; setting it to the saved key and clearing mbIsNew makes the next save an update
            ' of this row.
            Me.OldId = ID
            Me.mbIsNew = False

            result.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' Any exception comes back as an error result instead of propagating. The row keeps
            ' its unaccepted changes, and values already copied into it above, such as a new key,
            ' remain.
            result = New MethodResult("Error Saving Transport Company", ex)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Local and Remote clients have the provider perform the whole checked-list update. On the
    ''' direct path each unchecked id that exists is removed with an enforced delete, and the first
    ''' failed save or delete is returned at once, leaving earlier changes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                Dim methodResult As IMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return methodResult
            Case Else
                Dim intParentId As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For checkedIndex As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(checkedIndex))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                    For unCheckedIndex As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CInt(unCheckedValues(unCheckedIndex))
                        .ClearFilterParameters()
                        .Id("=") = unCheckedId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop, so later
                            ' deletes made through the same object are enforced too.
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen by mbIsNew, while bIsInsert sets the timestamp parameter's
    ''' direction; SaveRecord passes mbIsNew for both, so they agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myCommand As DbCommand

        If mbIsNew Then  'Insert
            myCommand = CreateInsertDbCommand(myDb)
        Else 'update
            myCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)

        Return myCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[TransportCompany](")
        sb.Append("TransportCompanyCode")
        sb.Append(", TransportCompanyDescription")
        sb.Append(", DeletedDate")
        sb.Append(", CurrentFuelLevy")
        sb.Append(", Colour")
        sb.Append(", EmailAddress")
        sb.Append(", FreightEdiExportFormatId")
        sb.Append(", ContactDetails")
        sb.Append(", InsuranceCompany")
        sb.Append(", UseForTruckloads")
        sb.Append(", IncludeLogoOnDispatchDocs")
        sb.Append(", TransportCompanyLogo")
        sb.Append(", AccountNumber")
        sb.Append(", GstNumber")
        sb.Append(", CustomFileFormatId")
        sb.Append(", EdiDeliveryMethodId")
        sb.Append(", SCAC")
        sb.Append(", ExternalPackagingAccount")
        sb.Append(") VALUES(")
        sb.Append(" @TransportCompanyCode")
        sb.Append(", @TransportCompanyDescription")
        sb.Append(", @DeletedDate")
        sb.Append(", @CurrentFuelLevy")
        sb.Append(", @Colour")
        sb.Append(", @EmailAddress")
        sb.Append(", @FreightEdiExportFormatId")
        sb.Append(", @ContactDetails")
        sb.Append(", @InsuranceCompany")
        sb.Append(", @UseForTruckloads")
        sb.Append(", @IncludeLogoOnDispatchDocs")
        sb.Append(", @TransportCompanyLogo")
        sb.Append(", @AccountNumber")
        sb.Append(", @GstNumber")
        sb.Append(", @CustomFileFormatId")
        sb.Append(", @EdiDeliveryMethodId")
        sb.Append(", @SCAC")
        sb.Append(", @ExternalPackagingAccount")
        ' SCOPE_IDENTITY() returns the identity generated in this batch's own scope, so identities
        ' created elsewhere, such as by triggers, do not reach @ReturnId.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransportCompany] WHERE TransportCompanyId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause needs both the
    ''' stored key and the row version read at load or last save; a mismatch updates nothing, which
    ''' SaveRecord reports as Concur.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim myCommand As DbCommand = Nothing
        Dim sb As New StringBuilder

        sb.Append("UPDATE [dbo].[TransportCompany] SET ")
        sb.Append(SaveRecordUpdateSQLGet())

        sb.Append(" WHERE TransportCompanyId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads back the fresh row version; @ReturnId is simply the key, which an update does not
        ' change.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransportCompany] WHERE TransportCompanyId=@WhereId")

        myCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' OldId, not the current ID, identifies the row, so a key changed in memory does not
        ' redirect the update.
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)

        Return myCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, "TransportCompanyCode", DbType.String, TransportCompanyCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, TransportCompanyDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "CurrentFuelLevy", DbType.Decimal, CurrentFuelLevy)
        myDb.AddInParameter(myDbCommand, "Colour", DbType.Int32, Colour)
        myDb.AddInParameter(myDbCommand, "EmailAddress", DbType.String, EmailAddress)
        myDb.AddInParameter(myDbCommand, "FreightEdiExportFormatId", DbType.Int32, FreightEdiExportFormatId)
        myDb.AddInParameter(myDbCommand, "ContactDetails", DbType.String, ContactDetails)
        myDb.AddInParameter(myDbCommand, "InsuranceCompany", DbType.String, InsuranceCompany)
        myDb.AddInParameter(myDbCommand, "UseForTruckloads", DbType.Boolean, UseForTruckloads)
        myDb.AddInParameter(myDbCommand, "IncludeLogoOnDispatchDocs", DbType.Boolean, IncludeLogoOnDispatchDocs)
        ' A missing logo is sent as DBNull.Value so the parameter carries an SQL NULL.
        If TransportCompanyLogo Is Nothing OrElse IsDBNull(TransportCompanyLogo) Then
            myDb.AddInParameter(myDbCommand, "TransportCompanyLogo", DbType.Binary, System.DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "TransportCompanyLogo", DbType.Binary, TransportCompanyLogo)
        End If
        myDb.AddInParameter(myDbCommand, "AccountNumber", DbType.String, AccountNumber)
        myDb.AddInParameter(myDbCommand, "GstNumber", DbType.String, GstNumber)
        myDb.AddInParameter(myDbCommand, "CustomFileFormatId", DbType.Int32, CustomFileFormatId)
        myDb.AddInParameter(myDbCommand, "EdiDeliveryMethodId", DbType.Int32, EdiDeliveryMethodId)
        myDb.AddInParameter(myDbCommand, "SCAC", DbType.String, Scac)
        myDb.AddInParameter(myDbCommand, "ExternalPackagingAccount", DbType.String, ExternalPackagingAccount)

        ' The cast to SqlCommand ties this method to the SQL Server client; a command from another
        ' provider throws InvalidCastException here. On insert the parameter only receives the new
        ' version; on update it carries the current version into the WHERE clause and returns the
        ' new one.
        Dim concurrencyTimeStamp As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurrencyTimeStamp.Direction = ParameterDirection.Output
        Else
            concurrencyTimeStamp.Direction = ParameterDirection.InputOutput
            concurrencyTimeStamp.Value = ConcurTimeStamp
        End If

        ' Output parameter SaveRecord reads after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Database-side checks added to the list ValidateRecord built. The code must be unique among
    ''' rows with a different key: saving code "ABC" on record 12 counts rows with that code and any
    ''' key but 12, and for a new record, whose key is 0, every row with the code counts.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TransportCompanyCode("=") = Me.TransportCompanyCode
            .Id("<>") = CInt(Me.ID)
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult("TransportCompanyCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' A stale row version is reported as a validation error before the update runs, in
        ' addition to the 0-row check in SaveRecord.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub 'ValidateRecordUsingDatabase

    ''' <summary>
    ''' Compares the stored row for OldId with this object's ConcurTimeStamp through the base
    ''' overload; OldId is used so the check targets the row as it was loaded or last saved.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With

    End Function

    ''' <summary>
    ''' Order of steps: reject key 0; hand Local and Remote deletes to the provider; otherwise open
    ''' the record into this instance, replacing its current row, check DeleteRecordOK with warnings
    ''' ignored, delete children when allowed, run the delete command, then mark, audit and
    ''' broadcast. value.Equals(0) matches a boxed Integer 0; Nothing throws NullReferenceException
    ''' there.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where TransportCompanyId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            ' Local and Remote clients hand the delete, including the EnforceDelete flag, to the
            ' data provider. On this path the broadcast sends the value passed in, as does the
            ' direct path.
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                Dim myResult As IMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return myResult
        End Select

        Try
            Dim rslt As IMethodResult
            rslt = OpenRecord(value)

            ' When the record opens, its DeletedDate is earlier than the server date and
            ' EnforceDelete is off, the call returns success without running any further delete
            ' step.
            If rslt.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rslt
            End If

            ' Passing True ignores warnings, so on the direct path only an error, which means an
            ' existing despatch, stops the delete.
            rslt = DeleteRecordOK(value, True)

            If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rslt
            End If

            ' Returns success at once unless SkipDeleteChildren has been set False; the cast means
            ' value must convert to Integer.
            rslt = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rslt
            End If

            Dim oArgs As New FilterArguments
            With oArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)

                ' The command is built through the base CreateDeleteDbCommand from a cleared
                ' filter on this key and is disposed after it runs.
                Using dbCmd As DbCommand = CreateDeleteDbCommand(oArgs)
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                End Using
            End With
            ' Marks only the in-memory object; DeletedDate in mDataRow is not changed here.
            Me.RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            If TypeOf ex Is SqlException Then
                Dim sqlErr As SqlException = CType(ex, SqlException)
                ' A SqlException carrying this Number is reported through the foreign-key
                ' message builder. Any other exception, including other SQL errors, gets the
                ' generic delete message with the exception attached.
                If sqlErr.Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If

            Return New MethodResult("Error Deleting 'Transport Company' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' On the direct path, a transport company still referenced by any despatch through
    ''' LocalTransportCompanyId cannot be deleted. The result starts as Failure, so returning it
    ''' with a message reports failure. With 2 referencing despatches the message reads "Transport
    ''' Company is currently assigned to 2 ", then the despatch class's ClassNameAsWords, then "
    ''' record(s), cannot delete".
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success

                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result
        End Select

        Dim masterClass As String = ClassNameAsWords

        Dim despatchRecord As New Despatch(mSysArgs, mDbTransaction)
        ' DateTime.Now is the date argument here, while the child collections pass CreatedDateTime
        ' and DeleteRecord compares against the server date.
        Dim despatchCount As Integer = despatchRecord.RecordCountByLocalTransportCompanyId(CInt(value), DateTime.Now)
        If despatchCount > 0 Then
            result.ErrorMessage &= masterClass & " is currently assigned to " & despatchCount & " " & despatchRecord.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If
        ' Errors win over everything; with ignoreWarnings a warning-only result becomes a fresh
        ' Success, and without it a warning returns the Failure result.
        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.Success
            Return result
        End If

    End Function

    ''' <summary>
    ''' Passes a new instance built on the system arguments only, without this object's transaction,
    ''' to the base batch delete.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New TransportCompany(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter is not cleared, so it carries the DeletedDate parameter the FilterArguments
    ''' constructor adds; broadcasting is off and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes child rows in a fixed order, each through a new child instance that inherits this
    ''' object's EnforceDelete. The first failure is returned and later children are left alone,
    ''' while rows removed by earlier steps are not restored here. Any exception becomes an error
    ''' result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As IMethodResult
        Try
            If SkipDeleteChildren Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            result = (New CreditNote(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByTransportCompanyId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            result = (New DefaultTransportCost(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByTransportCompanyId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            result = (New Despatch(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByLocalTransportCompanyId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            result = (New Driver(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByTransportCompanyId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            result = (New FreightLeg(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByTransportCompanyId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            result = (New FreightLegInvoice(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByTransportCompanyId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            result = (New FreightLegTemplate(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByTransportCompanyId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            result = (New InwardsReceipt(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByTransportCompanyId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            result = (New OrderTemplate(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByTransportCompanyId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            result = (New TruckLoad(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByTransportCompanyId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Transport Company", ex)
        End Try

    End Function

    ''' <summary>
    ''' Without EnforceDelete the arguments keep the constructor's DeletedDate parameter; with it
    ''' they are cleared before the caller adds its foreign-key filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim fa As New FilterArguments
        If EnforceDelete Then
            fa.ClearFilterParameters()
        End If
        Return fa

    End Function

    ''' <summary>
    ''' Deletes every transport company pointing at the given export format, with the filter rules
    ''' of GetDeleteFilterArguments; the two methods below do the same for the other foreign keys.
    ''' </summary>
    Public Function DeleteRecordsByFreightEdiExportFormatId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fArgs As FilterArguments = GetDeleteFilterArguments()
        fArgs.FreightEdiExportFormatId() = value
        Return DeleteRecordsByFilterArguments(fArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomFileFormatId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fArgs As FilterArguments = GetDeleteFilterArguments()
        fArgs.CustomFileFormatId() = value
        Return DeleteRecordsByFilterArguments(fArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByEdiDeliveryMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fArgs As FilterArguments = GetDeleteFilterArguments()
        fArgs.EdiDeliveryMethodId() = value
        Return DeleteRecordsByFilterArguments(fArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Reopens the record into a separate instance, clears its DeletedDate and saves it, then
    ''' reactivates children. A failed open or save throws ApplicationException with the result's
    ''' message, so children are touched only after the parent saved.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub

        Dim myRecord As New TransportCompany(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = myRecord.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Children are matched on a date one minute before the parent's deletion, so rows deleted
        ' shortly before it are included: a parent DeletedDate at 14:30 lists children with 14:29.
        Dim childDeletedDate As DateTime = myRecord.DeletedDate.AddMinutes(-1)
        ' Assigning EmptyDateValue through the property also clears RecordIsDeleted on that
        ' instance.
        myRecord.DeletedDate = Constants.EmptyDateValue
        result = myRecord.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, childDeletedDate)

    End Sub

    ''' <summary>
    ''' Walks each child type, lists its rows for this parent with originalDeletedDate as the date
    ''' argument and reactivates each by its own ID. There is no Try block, so an exception from any
    ''' child stops the walk and leaves earlier children reactivated.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim creditNoteRecord As New CreditNote(mSysArgs, mDbTransaction)
        For Each dr As CreditNote In creditNoteRecord.ListAsCreditNotesByTransportCompanyId(CInt(value), originalDeletedDate)
            dr.ReActivateRecord(dr.ID)
        Next

        Dim defaultTransportCostRecord As New DefaultTransportCost(mSysArgs, mDbTransaction)
        For Each dr As DefaultTransportCost In defaultTransportCostRecord.ListAsDefaultTransportCostsByTransportCompanyId(CInt(value), originalDeletedDate)
            dr.ReActivateRecord(dr.ID)
        Next

        Dim despatchRecord As New Despatch(mSysArgs, mDbTransaction)
        For Each dr As Despatch In despatchRecord.ListAsDespatchsByLocalTransportCompanyId(CInt(value), originalDeletedDate)
            dr.ReActivateRecord(dr.ID)
        Next

        Dim driverRecord As New Driver(mSysArgs, mDbTransaction)
        For Each dr As Driver In driverRecord.ListAsDriversByTransportCompanyId(CInt(value), originalDeletedDate)
            dr.ReActivateRecord(dr.ID)
        Next

        Dim freightLegRecord As New FreightLeg(mSysArgs, mDbTransaction)
        For Each dr As FreightLeg In freightLegRecord.ListAsFreightLegsByTransportCompanyId(CInt(value), originalDeletedDate)
            dr.ReActivateRecord(dr.ID)
        Next

        Dim freightLegInvoiceRecord As New FreightLegInvoice(mSysArgs, mDbTransaction)
        For Each dr As FreightLegInvoice In freightLegInvoiceRecord.ListAsFreightLegInvoicesByTransportCompanyId(CInt(value), originalDeletedDate)
            dr.ReActivateRecord(dr.ID)
        Next

        Dim freightLegTemplateRecord As New FreightLegTemplate(mSysArgs, mDbTransaction)
        For Each dr As FreightLegTemplate In freightLegTemplateRecord.ListAsFreightLegTemplatesByTransportCompanyId(CInt(value), originalDeletedDate)
            dr.ReActivateRecord(dr.ID)
        Next

        Dim inwardsReceiptRecord As New InwardsReceipt(mSysArgs, mDbTransaction)
        For Each dr As InwardsReceipt In inwardsReceiptRecord.ListAsInwardsReceiptsByTransportCompanyId(CInt(value), originalDeletedDate)
            dr.ReActivateRecord(dr.ID)
        Next

        Dim orderTemplateRecord As New OrderTemplate(mSysArgs, mDbTransaction)
        For Each dr As OrderTemplate In orderTemplateRecord.ListAsOrderTemplatesByTransportCompanyId(CInt(value), originalDeletedDate)
            dr.ReActivateRecord(dr.ID)
        Next

        Dim truckLoadRecord As New TruckLoad(mSysArgs, mDbTransaction)
        For Each dr As TruckLoad In truckLoadRecord.ListAsTruckLoadsByTransportCompanyId(CInt(value), originalDeletedDate)
            dr.ReActivateRecord(dr.ID)
        Next

        Dim supplierAccountRecord As New TwoIcTransportCompanyPackagingSupplierAccount(mSysArgs, mDbTransaction)
        For Each dr As TwoIcTransportCompanyPackagingSupplierAccount In supplierAccountRecord.ListAsTwoIcTransportCompanyPackagingSupplierAccountsByTransportCompanyId(CInt(value), originalDeletedDate)
            dr.ReActivateRecord(dr.ID)
        Next

    End Sub
#End Region

#Region "List Methods"

    ''' <summary>
    ''' Message used for the ConcurTimeStamp validation error when IsTimeStampCurrent fails.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Key plus two aliased columns for grid lists; ListAsDataTable adds the WHERE text and
    ''' LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TransportCompanyId, TransportCompanyCode As [Transport Company Code], TransportCompanyDescription As [Transport Company Description] FROM [dbo].[TransportCompany]"

    ''' <summary>
    ''' Sorts by description; FetchDataTableForMobile reuses it.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TransportCompanyDescription"

    ''' <summary>
    ''' Unlike ListAsTransportCompanys(), this passes a new FilterArguments, which carries the
    ''' constructor's DeletedDate parameter.
    ''' </summary>
    Public Function TransportCompanys() As IQueryable(Of TransportCompany)
        Return TransportCompanys(New FilterArguments)
    End Function

    ''' <summary>
    ''' Loads full rows into separate instances and wraps the array with AsQueryable, so LINQ
    ''' applied to the result runs in memory over rows already fetched, not in SQL.
    ''' </summary>
    Private Function TransportCompanys(ByVal filterArgs As IFilterArguments) As IQueryable(Of TransportCompany)

        Dim list As New List(Of TransportCompany)
        Dim sql1 As String
        Dim sql2 As String
        Dim dt As DataTable

        sql1 = FieldNames.OpenRecordSelect
        sql2 = String.Empty

        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql1, sql2)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In dt.Rows
            Dim x As New TransportCompany(mSysArgs, mDbTransaction)
            ' Each instance opens from its row through OpenRecordByDataRow and shares this
            ' object's system arguments and transaction.
            x.OpenRecordByDataRow(row)
            list.Add(x)
        Next

        Return list.ToArray().AsQueryable()

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Local and Remote clients get the provider's table. Otherwise only an empty
    ''' OptionalStringArgument is supported, and Nothing also takes that branch because Visual Basic
    ''' compares Nothing equal to an empty string. The WHERE text from CreateWhereFromArrayList goes
    ''' to CreateCommand between the select and the ORDER BY text.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sql1 As String
        Dim sql2 As String
        Dim sql3 As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql1 = LIST_SQL
                        sql2 = LIST_SQL_ORDER_BY
                        sql3 = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sql As String = CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql1, sql, sql2, sql3)
                    ' The Using block disposes the command once ExecuteDataTable has returned the
                    ' filled table.
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Two-column list for combo boxes, the key as ID and the code as Code, sorted by code; any
    ''' non-empty OptionalStringArgument raises SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim szSql1 As String
        Dim szSql2 As String
        Dim szSql3 As String
        Dim szWhereClause As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                szSql3 = ""
                szSql2 = ""
                szSql1 = "SELECT  [dbo].[TransportCompany].TransportCompanyId As [ID], [dbo].[TransportCompany].TransportCompanyCode AS [Code] FROM [dbo].[TransportCompany]"
                szSql2 = " ORDER BY [dbo].[TransportCompany].TransportCompanyCode ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        szWhereClause = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, szSql1, szWhereClause, szSql2, szSql3)

    End Function

    ''' <summary>
    ''' Checks that a row's code is unique within an in-memory table; GetMappedFieldNames translates
    ''' the column name first, and the database is not queried.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim defColumns As String() = New String() {"TransportCompanyCode"}
        defColumns = GetMappedFieldNames(defColumns)

        Return IsRecordUniqueInDataTable(datTable, row, defColumns)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter becomes a new FilterArguments. The select inner-joins the three lookup
    ''' tables and shows their name columns instead of raw keys, so a transport company whose export
    ''' format, file format or delivery method key has no matching lookup row is left out; a key of
    ''' -1 joins only if a lookup row with that id exists.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim szSql1 As String
        Dim szSql2 As String
        Dim szWhereClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                szSql1 = "SELECT [dbo].[TransportCompany].TransportCompanyId AS [ID], [dbo].[TransportCompany].TransportCompanyCode AS [Code], [dbo].[TransportCompany].TransportCompanyDescription AS [Description], [dbo].[TransportCompany].DeletedDate AS [Deleted Date], [dbo].[TransportCompany].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[TransportCompany].CurrentFuelLevy AS [Current Fuel Levy], [dbo].[TransportCompany].Colour AS [Colour], [dbo].[TransportCompany].EmailAddress AS [Email Address], [dbo].[FreightEdiExportFormat].FreightEdiExportFormatId, [dbo].[FreightEdiExportFormat].FreightEdiUsername AS [Freight Edi Export Format], [dbo].[TransportCompany].ContactDetails AS [Contact Details], [dbo].[TransportCompany].InsuranceCompany AS [Insurance Company], [dbo].[TransportCompany].UseForTruckloads AS [Use For Truckloads], [dbo].[TransportCompany].IncludeLogoOnDispatchDocs AS [Include Logo On Dispatch Docs], [dbo].[TransportCompany].TransportCompanyLogo AS [Transport Company Logo], [dbo].[TransportCompany].AccountNumber AS [Account Number], [dbo].[TransportCompany].GstNumber AS [Gst Number], [dbo].[CustomFileFormat].CustomFileFormatId, [dbo].[CustomFileFormat].ExcelSheetName AS [Custom File Format], [dbo].[EdiDeliveryMethod].EdiDeliveryMethodId, [dbo].[EdiDeliveryMethod].EdiUserName AS [Edi Delivery Method], [dbo].[TransportCompany].SCAC AS [SCAC], [dbo].[TransportCompany].ExternalPackagingAccount AS [External Packaging Account] FROM [dbo].[TransportCompany]  INNER JOIN dbo.[FreightEdiExportFormat] ON [dbo].[TransportCompany].[FreightEdiExportFormatId] = dbo.[FreightEdiExportFormat].[FreightEdiExportFormatId] INNER JOIN dbo.[CustomFileFormat] ON [dbo].[TransportCompany].[CustomFileFormatId] = dbo.[CustomFileFormat].[CustomFileFormatId] INNER JOIN dbo.[EdiDeliveryMethod] ON [dbo].[TransportCompany].[EdiDeliveryMethodId] = dbo.[EdiDeliveryMethod].[EdiDeliveryMethodId]"
                szSql2 = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        szWhereClause = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, szSql1, szWhereClause, orderBySql, szSql2)
    End Function

    ''' <summary>
    ''' No fetch names are defined on the direct path, so every name raises SystemException there.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' No method names are defined on the direct path: errmsg names the method and type and False
    ''' is returned; the DataSet overload below behaves the same way.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing rather than a FilterArguments, unlike TransportCompanys(), so no
    ''' constructor-added DeletedDate parameter is involved.
    ''' </summary>
    Public Function ListAsTransportCompanys() As List(Of TransportCompany)
        Return ListAsTransportCompanys(Nothing)
    End Function

    ''' <summary>
    ''' Same full-row load as TransportCompanys, but returns the List itself and spells out its own
    ''' column list instead of using FieldNames.OpenRecordSelect, so both lists must stay in step
    ''' with mDataTableInit.
    ''' </summary>
    Private Function ListAsTransportCompanys(ByVal filterArgs As IFilterArguments) As List(Of TransportCompany)

        Dim list As New List(Of TransportCompany)
        Dim sql1 As String
        Dim sql2 As String
        Dim dt As DataTable

        sql1 = "SELECT " &
               " TransportCompanyId" &
              ", TransportCompanyCode" &
              ", TransportCompanyDescription" &
              ", DeletedDate" &
              ", CreatedDateTime" &
              ", ConcurTimeStamp" &
              ", CurrentFuelLevy" &
              ", Colour" &
              ", EmailAddress" &
              ", FreightEdiExportFormatId" &
              ", ContactDetails" &
              ", InsuranceCompany" &
              ", UseForTruckloads" &
              ", IncludeLogoOnDispatchDocs" &
              ", TransportCompanyLogo" &
              ", AccountNumber" &
              ", GstNumber" &
              ", CustomFileFormatId" &
              ", EdiDeliveryMethodId" &
              ", SCAC" &
              ", ExternalPackagingAccount" &
              " FROM [dbo].[TransportCompany]"
        sql2 = String.Empty

        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql1, sql2)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In dt.Rows
            Dim x As New TransportCompany(mSysArgs, mDbTransaction)
            x.OpenRecordByDataRow(row)
            list.Add(x)
        Next

        Return list

    End Function

    ''' <summary>
    ''' Fetches only the requested properties through the base FetchListWithProperties and casts the
    ''' result to DataTable, which throws InvalidCastException for any other type; each row opens
    ''' into its own instance.
    ''' </summary>
    Public Function ListAsTransportCompanysWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of TransportCompany)

        Dim list As New List(Of TransportCompany)
        Dim dt As DataTable = CType(FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each row As DataRow In dt.Rows
            Dim x As New TransportCompany(mSysArgs, mDbTransaction)
            x.OpenRecordByDataRow(row)
            list.Add(x)
        Next

        Return list

    End Function

    ''' <summary>
    ''' "&gt;=" keeps rows whose DeletedDate is on or after the given value; the other ByDeletedDate
    ''' helpers use the same lower bound on top of the constructor's default parameter.
    ''' </summary>
    Public Function TransportCompanysByDeletedDate(ByVal value As DateTime) As IQueryable(Of TransportCompany)

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return TransportCompanys(fa)

    End Function

    Public Function ListAsTransportCompanysByDeletedDate(ByVal value As DateTime) As List(Of TransportCompany)

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return ListAsTransportCompanys(fa)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return FetchListForComboControl(fa)

    End Function

    ''' <summary>
    ''' The foreign-key helpers combine the DeletedDate lower bound with equality on one key and
    ''' differ only in what they return: a queryable, a data table, a list of objects, a combo table
    ''' or, further down, a count.
    ''' </summary>
    Public Function TransportCompanysByFreightEdiExportFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of TransportCompany)

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.FreightEdiExportFormatId() = value
        Return TransportCompanys(fa)

    End Function

    Public Function ListAsDataTableByFreightEdiExportFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.FreightEdiExportFormatId() = value
        Return ListAsDataTable(fa)

    End Function

    Public Function ListAsTransportCompanysByFreightEdiExportFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TransportCompany)

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.FreightEdiExportFormatId() = value
        Return ListAsTransportCompanys(fa)

    End Function

    Public Function FetchListForComboControlByFreightEdiExportFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.FreightEdiExportFormatId() = value
        Return FetchListForComboControl(fa)

    End Function

    Public Function TransportCompanysByCustomFileFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of TransportCompany)

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.CustomFileFormatId() = value
        Return TransportCompanys(fa)

    End Function

    Public Function ListAsDataTableByCustomFileFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.CustomFileFormatId() = value
        Return ListAsDataTable(fa)

    End Function

    Public Function ListAsTransportCompanysByCustomFileFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TransportCompany)

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.CustomFileFormatId() = value
        Return ListAsTransportCompanys(fa)

    End Function

    Public Function FetchListForComboControlByCustomFileFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.CustomFileFormatId() = value
        Return FetchListForComboControl(fa)

    End Function

    Public Function TransportCompanysByEdiDeliveryMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of TransportCompany)

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.EdiDeliveryMethodId() = value
        Return TransportCompanys(fa)

    End Function

    Public Function ListAsDataTableByEdiDeliveryMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.EdiDeliveryMethodId() = value
        Return ListAsDataTable(fa)

    End Function

    Public Function ListAsTransportCompanysByEdiDeliveryMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TransportCompany)

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.EdiDeliveryMethodId() = value
        Return ListAsTransportCompanys(fa)

    End Function

    Public Function FetchListForComboControlByEdiDeliveryMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.EdiDeliveryMethodId() = value
        Return FetchListForComboControl(fa)

    End Function

    ''' <summary>
    ''' Counts rows with DeletedDate on or after value through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return RecordCount(fa)
    End Function

    Public Function RecordCountByFreightEdiExportFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.FreightEdiExportFormatId() = value
        Return RecordCount(fa)
    End Function

    Public Function RecordCountByCustomFileFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.CustomFileFormatId() = value
        Return RecordCount(fa)
    End Function

    Public Function RecordCountByEdiDeliveryMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.EdiDeliveryMethodId() = value
        Return RecordCount(fa)
    End Function

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Create new instance 
    ''' </summary>
    Public Sub New()
        ' Every constructor turns off cascading child deletes; a caller who wants DeleteChildren
        ' to run must set SkipDeleteChildren to False afterwards.
        MyBase.New()
        SkipDeleteChildren = True
    End Sub

    ''' <summary>
    ''' Create new instance 
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        SkipDeleteChildren = True
    End Sub

    ''' <summary>
    ''' Create a new instance based on a database transaction
    ''' </summary>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
        SkipDeleteChildren = True
    End Sub

    ''' <summary>
    ''' Create a new instance based on a database transaction
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
        SkipDeleteChildren = True

    End Sub

#End Region

#Region " Private functions "

    ''' <summary>
    ''' Runs the base setup first, then sets the class name used in messages and UsesDeletedDate for
    ''' this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " RecordData "

    ''' <summary>
    ''' The getter turns the row into a dictionary through the base helper. The setter creates a row
    ''' when none exists, copies the dictionary in, sets OldId to the resulting key, treats key 0 as
    ''' new and sets RecordIsDeleted from DeletedDate; a DBNull key makes the Integer cast throw
    ''' InvalidCastException.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            Me.OldId = ID
            mbIsNew = (CType(mDataRow("TransportCompanyId"), Integer) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns and defaults: key 0, foreign keys -1, strings empty and
    ''' DeletedDate the empty-date marker. CreatedDateTime has no default, so a row not prepared by
    ''' AddNew holds DBNull there. Names and types must match FieldNames and the SQL built in this
    ''' class.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable

            Dim column As DataColumn

            column = New DataColumn("TransportCompanyId", GetType(Integer)) : column.DefaultValue = 0 : .Columns.Add(column)
            column = New DataColumn("TransportCompanyCode", GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
            column = New DataColumn("DeletedDate", GetType(DateTime)) : column.DefaultValue = Constants.EmptyDateValue : .Columns.Add(column)
            column = New DataColumn("CreatedDateTime", GetType(DateTime)) : .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(Byte())) : column.DefaultValue = Nothing : .Columns.Add(column)
            column = New DataColumn("CurrentFuelLevy", GetType(Decimal)) : column.DefaultValue = 0 : .Columns.Add(column)
            column = New DataColumn("Colour", GetType(Integer)) : column.DefaultValue = 0 : .Columns.Add(column)
            column = New DataColumn("EmailAddress", GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
            column = New DataColumn("FreightEdiExportFormatId", GetType(Integer)) : column.DefaultValue = -1 : .Columns.Add(column)
            column = New DataColumn("ContactDetails", GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
            column = New DataColumn("InsuranceCompany", GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
            column = New DataColumn("UseForTruckloads", GetType(Boolean)) : column.DefaultValue = False : .Columns.Add(column)
            column = New DataColumn("IncludeLogoOnDispatchDocs", GetType(Boolean)) : column.DefaultValue = False : .Columns.Add(column)
            column = New DataColumn("TransportCompanyLogo", GetType(Byte())) : column.DefaultValue = DBNull.Value : .Columns.Add(column)
            column = New DataColumn("AccountNumber", GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
            column = New DataColumn("GstNumber", GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
            column = New DataColumn("CustomFileFormatId", GetType(Integer)) : column.DefaultValue = -1 : .Columns.Add(column)
            column = New DataColumn("EdiDeliveryMethodId", GetType(Integer)) : column.DefaultValue = -1 : .Columns.Add(column)
            column = New DataColumn("SCAC", GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
            column = New DataColumn("ExternalPackagingAccount", GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)

        End With

    End Sub

#End Region

#Region " Validate "

    ''' <summary>
    ''' In-memory checks returning one result per failed field; an empty list means valid. Only 0 is
    ''' rejected for the file-format and delivery-method keys, so their -1 defaults pass here. A
    ''' levy of 0 is accepted and -0.5 is not.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(TransportCompanyCode) Then
            errors.Add(New ValidateRecordResult("TransportCompanyCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(TransportCompanyDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        If CustomFileFormatId = 0 Then
            errors.Add(New ValidateRecordResult("CustomFileFormatId", "Custom File Format must be specified."))
        End If

        If EdiDeliveryMethodId = 0 Then
            errors.Add(New ValidateRecordResult("EdiDeliveryMethodId", "Edi Delivery Method must be specified."))
        End If

        If CurrentFuelLevy < 0D Then
            errors.Add(New ValidateRecordResult("CurrentFuelLevy", "Current fuel levy must be positive."))
        End If

        ' When the application registry disables freight EDI export, the key is forced to -1 on
        ' the row itself, so validation changes data the following save writes.
        If Registry.AppReg(mSysArgs).EnableFreightEdiExport Then
            If FreightEdiExportFormatId = 0 Then
                errors.Add(New ValidateRecordResult("FreightEdiExportFormatId", "Freight Edi Export Format must be specified."))
            End If
        Else
            FreightEdiExportFormatId = -1
        End If

        Return errors

    End Function

#End Region

    ''' <summary>
    ''' Identical to ListAsDataTableByDeletedDate except that it has no Id &gt; -1 condition, so
    ''' rows whose key is -1 or lower stay in the result.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDateIncNA(ByVal value As DateTime) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        'Include N/a records
        Return ListAsDataTable(fa)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        ' Drops rows whose key is -1 or lower.
        fa.Id(">") = -1
        Return ListAsDataTable(fa)
    End Function

    ''' <summary>
    ''' Returns a multiplier rather than a percentage: a levy of 12.5 gives 1 + 12.5 / 100 = 1.125,
    ''' and a levy of 0 gives 1.
    ''' </summary>
    Public Function GetFuelLevyAsPercentage() As Decimal
        Return 1D + (Me.CurrentFuelLevy / 100D)
    End Function

    ''' <summary>
    ''' List Transport companies for mobile devices
    ''' </summary>
    Public Function FetchDataTableForMobile(filterArgs As IFilterArguments) As DataTable

        Dim sql1 As String
        Dim sql2 As String
        Dim sql3 As String
        Dim whereStr As String

        ' Local and Remote clients get the provider's ListAsDataTable result, the same call
        ' ListAsDataTable makes, not this mobile column set. On the direct path the select adds
        ' contact and insurance columns and sorts by description; a Nothing filterArgs throws
        ' NullReferenceException when OptionalStringArgument is read.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql1 = "SELECT TransportCompanyId, TransportCompanyCode As [Transport Company Code], TransportCompanyDescription As [Transport Company], ContactDetails AS [Contact Details], InsuranceCompany AS [Insurance Company] FROM [dbo].[TransportCompany]"
                        sql2 = LIST_SQL_ORDER_BY
                        sql3 = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                whereStr = CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql1, whereStr, sql2, sql3)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select

    End Function

End Class
