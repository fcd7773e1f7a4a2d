' Reads and writes InvoiceConfiguration rows, which hold approval and email settings keyed by
' InvoiceTypeId, through one DataRow, mDataRow, whose columns mDataTableInit defines. Every open,
' count, list and delete builds a nested FilterArguments and hands it to base-class helpers that
' turn it into a WHERE clause. A local save first validates, then checks InvoiceTypeId uniqueness
' and the ConcurTimeStamp against the database. It then runs an INSERT, or an UPDATE guarded by
' the timestamp, and copies the new Id and timestamp back into mDataRow. Deletes run
' DeleteRecordOK, DeleteChildren and then the delete command, in that order, and ReActivateRecord
' undoes a soft delete by clearing DeletedDate and saving again.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Torvovia.CoolstoreMap
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Holds one row of [dbo].[InvoiceConfiguration] per invoice type: approval and auto-email
''' settings plus the email's sender, subject and body. Values live in mDataRow, and records are
''' soft deleted through DeletedDate. Client-server clients send saves, deletes and lists to
''' DalvaVanProvider, while other clients run the SQL in this class directly.
''' </summary>
<DataContract()>
Public Class InvoiceConfiguration
    Inherits BaseBusinessClass
    '============================================================================================================
    'IInvoiceConfiguration Constants
    '============================================================================================================
#Region " Constants "
    Public Const DISPLAY_FIELDNAME As String = "InvoiceTypeId" 'InvoiceConfigurations are not displayed on their own.  
    'They appear on form inside ComboControl controls.  They essentially control the behaviour of grid/form.
    Public Const ClassNameToText As String = "Invoice Configuration"
    ''' <summary>
    ''' Filters, attribute keys and the base class use this table name. The INSERT, UPDATE and
    ''' SELECT strings below spell the table out literally, so a rename has to touch both.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[InvoiceConfiguration]"
#End Region

    '======================================================================
    'PRIVATE VARIABLES FOR FOREIGN CLASS OBJECTS
    '======================================================================
#Region " Internal Variables "
    ''' <summary>
    ''' Cache for the InvoiceType property. It is reloaded whenever its ID stops matching
    ''' InvoiceTypeId.
    ''' </summary>
    Private _invoiceType As InvoiceType
    Public SkipDbUniquesness As Boolean
#End Region
    '======================================================================
    'PRIVATE CONSTANTS
    '======================================================================
#Region " Constants "
    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the stored
    ''' timestamp has moved on.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by ListAsDataTable on the local path. [Invoice Type] here is the numeric
    ''' InvoiceTypeId, not a description; FetchListForComboControl joins for the text.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT InvoiceConfigurationId, InvoiceTypeId As [Invoice Type] FROM [dbo].[InvoiceConfiguration]"
    ''' <summary>
    ''' Appended after the WHERE clause that ListAsDataTable builds from the filter.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InvoiceTypeId"
#End Region
    '======================================================================
    'IOBJECTFILTER IMPLEMENTATION
    '======================================================================
#Region " IObjectFilter Implementation "
    ''' <summary>
    ''' Lets base-class code build filters of this nested type, so they pick up the DeletedDate
    ''' parameter its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New InvoiceConfiguration.FilterArguments
    End Function
    ''' <summary>
    ''' Each property pairs a column of this table with a DbType and a comparison operator. Methods
    ''' here usually call ClearFilterParameters right after New and before setting their own
    ''' columns. DeleteAllRecords, InvoiceConfigurations() and the ...By helpers skip that call and
    ''' keep the constructor's parameter.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
#Region " Base Constructor "
        Public Sub New()
            'Must apply here in base filter unless an application 'Deleted Date' sql 'MUST be established in RecordExists method
            Me.AddDefaultDeletedDateParameter(InvoiceConfiguration.TABLE_NAME, "DeletedDate")
        End Sub
#End Region
#Region "Column Properties"

        ''' <summary>
        ''' The optional operator matters only to the setter; the getter ignores it and yields 0
        ''' when no Id filter is set. For example, .Id("&lt;&gt;") = 7 matches every row except Id
        ''' 7, which is how the uniqueness check leaves out the record itself.
        ''' </summary>
        Public Property [Id](Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(InvoiceConfiguration.TABLE_NAME, "InvoiceConfigurationId", 0)
            End Get
            Set(value As Integer)
                SetFilter(InvoiceConfiguration.TABLE_NAME, "InvoiceConfigurationId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on InvoiceTypeId through DISPLAY_FIELDNAME. The getter falls back to 0 when no
        ''' value is set.
        ''' </summary>
        Public Property [InvoiceTypeId](Optional [arithOperator] As String = "=") As Integer
            Get
                Return Me.GetFilterValue(InvoiceConfiguration.TABLE_NAME, InvoiceConfiguration.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(InvoiceConfiguration.TABLE_NAME, InvoiceConfiguration.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property [RequiresApproval](Optional [arithOperator] As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(InvoiceConfiguration.TABLE_NAME, "RequiresApproval", False)
            End Get
            Set(value As Boolean)
                Me.SetFilter(InvoiceConfiguration.TABLE_NAME, "RequiresApproval", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property [AutoEmail](Optional [arithOperator] As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(InvoiceConfiguration.TABLE_NAME, "AutoEmail", False)
            End Get
            Set(value As Boolean)
                Me.SetFilter(InvoiceConfiguration.TABLE_NAME, "AutoEmail", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property [AllowApprovalFromFinalisation](Optional [arithOperator] As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(InvoiceConfiguration.TABLE_NAME, "AllowApprovalFromFinalisation", False)
            End Get
            Set(value As Boolean)
                Me.SetFilter(InvoiceConfiguration.TABLE_NAME, "AllowApprovalFromFinalisation", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The ...ByDeletedDate and ...ByInvoiceTypeId helpers set this with "&gt;=", so a date D
        ''' matches rows whose DeletedDate is D or later.
        ''' </summary>
        Public Property [DeletedDate](Optional [arithOperator] As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(InvoiceConfiguration.TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                Me.SetFilter(InvoiceConfiguration.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on DeletedDate through the base SetDateRange, as an alternative to a
        ''' single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(InvoiceConfiguration.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property [CreatedDateTime](Optional [arithOperator] As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(InvoiceConfiguration.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                Me.SetFilter(InvoiceConfiguration.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(InvoiceConfiguration.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' IsTimeStampCurrent pairs this with an Id filter to ask whether the stored row still
        ''' carries the timestamp held in memory.
        ''' </summary>
        Public Property [ConcurTimeStamp](Optional [arithOperator] As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(InvoiceConfiguration.TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(value As Byte())
                Me.SetFilter(InvoiceConfiguration.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property [BypassEmailDialog](Optional [arithOperator] As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(InvoiceConfiguration.TABLE_NAME, "BypassEmailDialog", False)
            End Get
            Set(value As Boolean)
                Me.SetFilter(InvoiceConfiguration.TABLE_NAME, "BypassEmailDialog", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' String filters are sent as DbType.AnsiString. SaveRecordDbCommandCreateAddParameters
        ''' writes the same columns as DbType.String.
        ''' </summary>
        Public Property [EmailSender](Optional [arithOperator] As String = "=") As String
            Get
                Return Me.GetFilterValue(InvoiceConfiguration.TABLE_NAME, "EmailSender", "")
            End Get
            Set(value As String)
                Me.SetFilter(InvoiceConfiguration.TABLE_NAME, "EmailSender", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property [EmailSubject](Optional [arithOperator] As String = "=") As String
            Get
                Return Me.GetFilterValue(InvoiceConfiguration.TABLE_NAME, "EmailSubject", "")
            End Get
            Set(value As String)
                Me.SetFilter(InvoiceConfiguration.TABLE_NAME, "EmailSubject", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property [EmailBody](Optional [arithOperator] As String = "=") As String
            Get
                Return Me.GetFilterValue(InvoiceConfiguration.TABLE_NAME, "EmailBody", "")
            End Get
            Set(value As String)
                Me.SetFilter(InvoiceConfiguration.TABLE_NAME, "EmailBody", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property [UseDefault](Optional [arithOperator] As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(InvoiceConfiguration.TABLE_NAME, "UseDefault", False)
            End Get
            Set(value As Boolean)
                Me.SetFilter(InvoiceConfiguration.TABLE_NAME, "UseDefault", DbType.Boolean, value, arithOperator)
            End Set
        End Property

#End Region
    End Class
#End Region
    '======================================================================
    'BASEFIELDNAMES CLASS
    '======================================================================
#Region " FieldNames Class "
    ''' <summary>
    ''' Column names and select text shared by the save, open and list code. Id and
    ''' InvoiceConfigurationId name the same key column.
    ''' </summary>
    Public Class FieldNames
        '======================================================================
        'FIELD CONSTANTS
        '======================================================================
        Public Const Id As String = "InvoiceConfigurationId"
        Public Const InvoiceConfigurationId As String = "InvoiceConfigurationId"
        Public Const InvoiceTypeId As String = "InvoiceTypeId"
        Public Const RequiresApproval As String = "RequiresApproval"
        Public Const AutoEmail As String = "AutoEmail"
        Public Const AllowApprovalFromFinalisation As String = "AllowApprovalFromFinalisation"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const BypassEmailDialog As String = "BypassEmailDialog"
        Public Const EmailSender As String = "EmailSender"
        Public Const EmailSubject As String = "EmailSubject"
        Public Const EmailBody As String = "EmailBody"
        Public Const UseDefault As String = "UseDefault"
        '======================================================================
        'SELECT SQL CONSTANTS
        '======================================================================
        Public Const OpenRecordSelect As String = "SELECT  InvoiceConfigurationId, InvoiceTypeId, RequiresApproval, AutoEmail, AllowApprovalFromFinalisation, DeletedDate, CreatedDateTime, ConcurTimeStamp, BypassEmailDialog, EmailSender, EmailSubject, EmailBody, UseDefault FROM [dbo].[InvoiceConfiguration]"
        '======================================================================
        'FIELDNAMES_TOARRAY
        '======================================================================
        Public Shared Function ToArray() As String()
            ' These 13 names appear in the same order as the columns of OpenRecordSelect and
            ' mDataTableInit. GetFieldNames and InitDataRow rely on this list, so a new column
            ' must be added in all four places.
            Return New String() _
                {"InvoiceConfigurationId", _
                "InvoiceTypeId", _
                InvoiceConfiguration.FieldNames.RequiresApproval, _
                InvoiceConfiguration.FieldNames.AutoEmail, _
                InvoiceConfiguration.FieldNames.AllowApprovalFromFinalisation, _
                InvoiceConfiguration.FieldNames.DeletedDate, _
                InvoiceConfiguration.FieldNames.CreatedDateTime, _
                InvoiceConfiguration.FieldNames.ConcurTimeStamp, _
                InvoiceConfiguration.FieldNames.BypassEmailDialog, _
                InvoiceConfiguration.FieldNames.EmailSender, _
                InvoiceConfiguration.FieldNames.EmailSubject, _
                InvoiceConfiguration.FieldNames.EmailBody, _
                InvoiceConfiguration.FieldNames.UseDefault}
        End Function
    End Class
#End Region
    '======================================================================
    'IBASEBUSINESSCLASS READ ONLY IMPLEMENTATION
    '======================================================================
#Region " IBaseBusinessClass Read Only Implementation "
    ''' <summary>
    ''' Maps a member name from a filter expression to its column. "ID" maps to the key column, and
    ''' any name not listed throws NotSupportedException rather than returning a guess.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "InvoiceConfigurationId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "RequiresApproval" : Return "RequiresApproval"
            Case "AutoEmail" : Return "AutoEmail"
            Case "AllowApprovalFromFinalisation" : Return "AllowApprovalFromFinalisation"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "BypassEmailDialog" : Return "BypassEmailDialog"
            Case "EmailSender" : Return "EmailSender"
            Case "EmailSubject" : Return "EmailSubject"
            Case "EmailBody" : Return "EmailBody"
            Case "UseDefault" : Return "UseDefault"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Always False for this class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Goes through UniqueDescription, so ToString can open an InvoiceType record and can throw its
    ''' ApplicationException.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription()
    End Function
    ''' <summary>
    ''' Built entirely from the related InvoiceType's own UniqueDescription. Reading it can load
    ''' that record from the database, or throw when the open fails.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sDescription As New System.Text.StringBuilder
            '==================================================================================
            'This is a display field only
            '==================================================================================
            If sDescription.Length > 0 Then sDescription.Append(", ")
            sDescription.Append(Me.InvoiceType.UniqueDescription)
            '==================================================================================
            'Return the complete unique description
            '==================================================================================
            Return sDescription.ToString()
        End Get
    End Property
    ''' <summary>
    ''' Lookups and display use the InvoiceTypeId column. ValueMember and PrimaryKeyFieldName below
    ''' use InvoiceConfigurationId.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "InvoiceConfigurationId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "InvoiceConfigurationId"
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
    ''' A DBNull key reads as 0, the value OpenRecord and DeleteRecord reject as "not specified".
    ''' Setting Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("InvoiceConfigurationId")) Then
                Return 0
            End If
            Return mDataRow("InvoiceConfigurationId")
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("InvoiceConfigurationId") = DBNull.Value
            Else
                mDataRow("InvoiceConfigurationId") = Value
            End If
        End Set
    End Property

#End Region
    '======================================================================
    'INTERNAL PROPERTIES
    '======================================================================
#Region " Internal Properties "
    '======================================================================
    'PRIMARY COLUMN PROPERTIES
    '======================================================================

    <DisplayName("Invoice Type")>
    <RadPropertyKey(InvoiceConfiguration.TABLE_NAME, InvoiceConfiguration.DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Invoice Type is required")>
    <UIHint("DDLInvoiceTypes")>
    <RadListFilter(True, 0)>
    Public Property [InvoiceTypeId]() As Integer
        Get
            ' A new row holds -1 here, the column default from mDataTableInit, until a caller
            ' assigns a real InvoiceTypeId.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a cached InvoiceType kept in step with InvoiceTypeId. It is created blank on first
    ''' use and reopened only when its ID differs from the current InvoiceTypeId.
    ''' </summary>
    Public Overloads ReadOnly Property InvoiceType() As InvoiceType
        Get
            If _invoiceType Is Nothing Then
                _invoiceType = New InvoiceType(mSysArgs, mDbTransaction)
                _invoiceType.AddNew()
            End If
            With _invoiceType
                ' For example, if InvoiceTypeId changes from 3 to 5 after a read, the next read
                ' sees ID 3 ≠ 5 and opens record 5. A read with no change touches nothing.
                If CInt(.ID) <> Me.InvoiceTypeId Then
                    ' -1 is the row default for "not yet chosen", so the cache is reset to a blank
                    ' InvoiceType instead of an open being tried.
                    If Me.InvoiceTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.InvoiceTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' A With block evaluates its object once, so .ClassNameAsWords in the
                            ' next line still reads the InvoiceType that failed. Clearing the
                            ' field makes the next read start again from a fresh instance.
                            _invoiceType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _invoiceType
        End Get
    End Property

    <DisplayName("Requires Approval")>
    <RadPropertyKey(InvoiceConfiguration.TABLE_NAME, "RequiresApproval")>
    <UIHint("CheckBox")>
    Public Property [RequiresApproval]() As Boolean
        Get
            Return mDataRow("RequiresApproval")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("RequiresApproval") = value
        End Set
    End Property
    <DisplayName("Auto Email")>
    <RadPropertyKey(InvoiceConfiguration.TABLE_NAME, "AutoEmail")>
    <UIHint("CheckBox")>
    Public Property [AutoEmail]() As Boolean
        Get
            Return mDataRow("AutoEmail")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("AutoEmail") = value
        End Set
    End Property
    <DisplayName("Allow Approval From Finalisation")>
    <RadPropertyKey(InvoiceConfiguration.TABLE_NAME, "AllowApprovalFromFinalisation")>
    <UIHint("CheckBox")>
    Public Property [AllowApprovalFromFinalisation]() As Boolean
        Get
            Return mDataRow("AllowApprovalFromFinalisation")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("AllowApprovalFromFinalisation") = value
        End Set
    End Property
    <DisplayName("Deleted Date")>
    <RadPropertyKey(InvoiceConfiguration.TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property [DeletedDate]() As DateTime
        Get
            ' There is no DBNull check, so reading relies on the column holding a date; new rows
            ' get Constants.EmptyDateValue.
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            ' DateTime.MinValue is stored as Constants.EmptyDateValue, so an unset date and the
            ' empty marker end up the same.
            If value = DateTime.MinValue Then value = Constants.EmptyDateValue
            ' RecordIsDeleted follows every assignment. Assigning EmptyDateValue, or MinValue,
            ' marks the record active; any other date marks it deleted.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    <DisplayName("Created Date Time")>
    <RadPropertyKey(InvoiceConfiguration.TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property [CreatedDateTime]() As DateTime
        Get
            ' Returns Nothing, which for a DateTime is DateTime.MinValue, when the column is
            ' DBNull. AddNew fills it locally, and the INSERT does not write this column.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(InvoiceConfiguration.TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property [ConcurTimeStamp]() As Byte()
        Get
            ' A new row has no timestamp yet and reads as Nothing. The server value arrives
            ' through the output parameter after a save.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
    <DisplayName("Bypass Email Dialog")>
    <RadPropertyKey(InvoiceConfiguration.TABLE_NAME, "BypassEmailDialog")>
    <UIHint("CheckBox")>
    Public Property [BypassEmailDialog]() As Boolean
        Get
            Return mDataRow("BypassEmailDialog")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("BypassEmailDialog") = value
        End Set
    End Property
    <DisplayName("Email Sender")>
    <RadPropertyKey(InvoiceConfiguration.TABLE_NAME, "EmailSender")>
    <StringLength(100)>
    Public Property [EmailSender]() As String
        Get
            ' Reads the column as String with no DBNull check. New rows get "" from the column
            ' default, and EmailSubject and EmailBody below behave the same way.
            Return mDataRow("EmailSender")
        End Get
        Set(ByVal value As String)
            ' Trim removes surrounding spaces, and Microsoft.VisualBasic Trim turns Nothing into
            ' "", so the column never receives Nothing through this setter. EmailSubject and
            ' EmailBody trim the same way.
            mDataRow("EmailSender") = Trim(value)
        End Set
    End Property
    <DisplayName("Email Subject")>
    <RadPropertyKey(InvoiceConfiguration.TABLE_NAME, "EmailSubject")>
    <StringLength(100)>
    Public Property [EmailSubject]() As String
        Get
            Return mDataRow("EmailSubject")
        End Get
        Set(ByVal value As String)
            mDataRow("EmailSubject") = Trim(value)
        End Set
    End Property
    <DisplayName("Email Body")>
    <RadPropertyKey(InvoiceConfiguration.TABLE_NAME, "EmailBody")>
    <DataType(DataType.MultilineText)>
    Public Property [EmailBody]() As String
        Get
            Return mDataRow("EmailBody")
        End Get
        Set(ByVal value As String)
            mDataRow("EmailBody") = Trim(value)
        End Set
    End Property
    <DisplayName("Use Default")>
    <RadPropertyKey(InvoiceConfiguration.TABLE_NAME, "UseDefault")>
    <UIHint("CheckBox")>
    Public Property [UseDefault]() As Boolean
        Get
            Return mDataRow("UseDefault")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("UseDefault") = value
        End Set
    End Property
#End Region
    '======================================================================
    'PUBLIC INTERFACE
    '======================================================================
    '======================================================================
    'RECORD MANAGEMENT
    '======================================================================
#Region " Public Interface: RecordManagement "
    ''' <summary>
    ''' Replaces mDataRow with a fresh row, so any values held before are dropped. It also resets
    ''' the new-record flag and OldId, so the next save is an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        '===============================================================================================================
        'Set any default values
        '===============================================================================================================
        mDataRow("CreatedDateTime") = Date.Now() 'DateTime.Now
        ' CreatedDateTime above comes from the local clock and is not among the columns the INSERT
        ' writes, so it lives only in memory until the row is reopened.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps every current value but turns the object into a new, unsaved record. Saving inserts a
    ''' copy; an unchanged InvoiceTypeId then fails the uniqueness check, because the source row
    ''' exists with a different Id.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(InvoiceConfiguration.FieldNames.Id) = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Checks by primary key. DBNull returns False without a query; any other value is assigned to
    ''' the Int32 Id filter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim FilterArgs As New InvoiceConfiguration.FilterArguments
        With FilterArgs
            .ClearFilterParameters()
            .Id() = value
        End With
        Return RecordExists(FilterArgs)
    End Function
    ''' <summary>
    ''' A throwaway instance supplies an empty row with this class's columns. The base overload uses
    ''' it and the FieldNames list to shape the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dat As New InvoiceConfiguration(mSysArgs, mDbTransaction)
        Dim dataRowFull As DataRow
        dataRowFull = dat.mDataTable.NewRow
        Me.InitDataRow(dataRow, dataRowFull, FieldNames.ToArray)
    End Sub
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' CInt(Nothing) is 0 in VB, so both Nothing and 0 return a CodingError result without a query.
    ''' A non-numeric value throws InvalidCastException.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim result As IMethodResult
        If CInt(value) = 0 Then
            result = New MethodResult(IMethodResult.MethodResultStatus.CodingError, _
                                      "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New InvoiceConfiguration.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = value
            End With
            ' The base call opens the row into this instance, replacing mDataRow when it succeeds.
            result = OpenRecordByFilterArguments(filterArgs)
        End If
        Return result
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens by InvoiceTypeId instead of by key. The uniqueness check on save is what keeps a
    ''' single match per InvoiceTypeId.
    ''' </summary>
    Public Overloads Function OpenRecordByInvoiceTypeId(invoiceTypeId As Integer) As IMethodResult
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .InvoiceTypeId() = invoiceTypeId
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Answers whether any row carries this InvoiceTypeId, with the same filter
    ''' OpenRecordByInvoiceTypeId uses.
    ''' </summary>
    Public Function RecordExistsForInvoiceTypeId(invoiceTypeId As Integer) As Boolean
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .InvoiceTypeId() = invoiceTypeId
        End With
        Return Me.RecordExists(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' The action picked here, Create or Update, is reused for both the audit entry and the
    ''' broadcast event.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim action As IObjectEvents.zalbeRexAction
        Dim resultUnique As IMethodResult = New MethodResult()
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Create
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If
        ' For client-server clients the whole save goes to DalvaVanProvider, and none of the
        ' validation below runs in this process. Events are broadcast only when the provider
        ' reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, _
                 ISystemArguments.ClientTypeIndex.ClientServerTimebased
                Dim msgResult As New MethodResult
                ' The provider fills msgResult.ErrorMessage on failure. A provider failure maps to
                ' RecordSaveError, and events go out only after success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, msgResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(action, Me.ID())
                    msgResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    msgResult.Result = IMethodResult.MethodResultStatus.RecordSaveError
                End If
                result = msgResult
            Case Else
                ' Cleared at the start so a ReOpenRequired left by an earlier failed save does not
                ' outlive this attempt.
                Me.ReOpenRequired = False
                ' Validation runs before the HasChanges test. An unchanged record still pays for
                ' the duplicate count and the timestamp query, and it can still fail on them.
                Dim validationErrors As List(Of IValidateRecordResult) = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(validationErrors)
                ' Field checks and database checks are pooled into one list, so the caller sees
                ' every error at once rather than the first.
                If validationErrors.Count > 0 Then
                    result = New MethodResult(validationErrors)
                    Exit Select
                End If
                If Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' mbIsNew is passed as both the command choice and the parameter flag, which
                    ' keeps the INSERT paired with an output-only timestamp.
                    Dim sqlCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' A count of 0 means no row was written. For an update this happens when
                    ' @WhereId and @ConcurTimeStamp match no row, for example after another user's
                    ' save changed the timestamp; the caller must reopen before trying again.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand) = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ReOpenRequired)
                    End If
                    ' For an insert, ReturnId carries SCOPE_IDENTITY() from the trailing SELECT,
                    ' so the in-memory key becomes the database key.
                    If mbIsNew Then mDataRow("InvoiceConfigurationId") = CInt(mDb.GetParameterValue(sqlCommand, "ReturnId"))
                    ' Stores the timestamp the server now holds. The next update's WHERE must
                    ' match this exact value, or it will touch no row.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(sqlCommand, "ConcurTimeStamp")
                    ' Runs before AcceptChanges, while the row still holds both its original and
                    ' its current versions.
                    Me.SaveRecordAudit(action)
                    ' Marks the row unchanged, so later HasChanges checks start from the saved
                    ' state.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Me.Broadcast(action, Me.ID)
                    ' OldId supplies @WhereId for the next update, so it has to follow the saved
                    ' key.
                    Me.OldId = Me.ID
                    mbIsNew = False
                    resultUnique.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    resultUnique = New MethodResult("Error Saving Invoice Configuration", ex)
                End Try
                result = resultUnique
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Makes the stored rows match a checklist of InvoiceTypeIds. Checked ids without a row get
    ''' one, and unchecked ids with a row are deleted. parentId is converted to Integer on the local
    ''' path.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, _
             ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, _
             ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        ' Only the two client-server types return here. Every other client type falls through to
        ' the local loops that follow.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, _
                ISystemArguments.ClientTypeIndex.ClientServerTimebased
                Dim msgResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, _
                        parentObjectTypeName, _
                        parentId, _
                        checkedValues, _
                        unCheckedValues, _
                        optionalArgument, msgResult.ErrorMessage) Then
                    msgResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    msgResult.Result = IMethodResult.MethodResultStatus.RecordSaveError
                End If
                Return msgResult
        End Select
        Dim parentKey As Integer = parentId
        Dim filterargs As New InvoiceConfiguration.FilterArguments
        With filterargs
            ' checkedValues and unCheckedValues must not be Nothing; reading .Length on either
            ' would throw before any row is touched.
            For li As Integer = 0 To checkedValues.Length - 1
                ' Each element is converted to Integer, so a non-numeric entry throws
                ' InvalidCastException partway through. Rows already added stay in place.
                Dim val As Integer = checkedValues(li)
                .ClearFilterParameters()
                .InvoiceTypeId() = val
                If Not RecordExists(filterargs) Then 'No need to save again, record already exists
                    ' This instance is reused for every insert; AddNew replaces its row each time,
                    ' so afterwards it holds the last record added.
                    Me.AddNew()
                    Me.InvoiceTypeId = val
                    ' Saved without broadcasting events. The first failure stops the whole method
                    ' and returns that result, leaving later ids unprocessed.
                    Dim result As IMethodResult = Me.SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next

            ' Runs after all inserts, so an id that is both checked and unchecked is first added
            ' and then deleted.
            For li As Integer = 0 To unCheckedValues.Length - 1
                Dim val As Integer = unCheckedValues(li)
                .ClearFilterParameters()
                .InvoiceTypeId() = val
                If Me.RecordExists(filterargs) Then
                    ' EnforceDelete is set on this instance before the filtered delete, which also
                    ' passes ignoreWarnings as True so warnings do not block it.
                    Me.EnforceDelete = True
                    'Delete Here
                    Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(filterargs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#End Region
    '======================================================================
    'PROTECTED INTERFACE
    '======================================================================
#Region " Protected  "
    ''' <summary>
    ''' Picks INSERT or UPDATE from mbIsNew and then adds parameters using bIsInsert. Both flags
    ''' must agree, or the timestamp parameter gets the wrong direction for the SQL.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate( _
                                 ByRef myDb As Database, _
                                 ByVal bIsInsert As Boolean _
                                            ) As DbCommand

        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As New System.Text.StringBuilder
        sSql.Append("INSERT INTO [dbo].[InvoiceConfiguration](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", RequiresApproval")
        sSql.Append(", AutoEmail")
        sSql.Append(", AllowApprovalFromFinalisation")
        sSql.Append(", DeletedDate")
        sSql.Append(", BypassEmailDialog")
        sSql.Append(", EmailSender")
        sSql.Append(", EmailSubject")
        sSql.Append(", EmailBody")
        sSql.Append(", UseDefault")
        sSql.Append(") VALUES(")
        sSql.Append(" @InvoiceTypeId")
        sSql.Append(", @RequiresApproval")
        sSql.Append(", @AutoEmail")
        sSql.Append(", @AllowApprovalFromFinalisation")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @BypassEmailDialog")
        sSql.Append(", @EmailSender")
        sSql.Append(", @EmailSubject")
        sSql.Append(", @EmailBody")
        sSql.Append(", @UseDefault")
        ' The trailing SELECT fills @ReturnId with the new identity and @ConcurTimeStamp with the
        ' server-generated value of the same row. SaveRecord then reads both back.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InvoiceConfiguration] WHERE InvoiceConfigurationId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand( _
                                ByVal myDb As Database) As DbCommand
        Dim sSql As New System.Text.StringBuilder
        Dim myDbCommand As DbCommand
        sSql.Append("UPDATE [dbo].[InvoiceConfiguration] SET ")
        sSql.Append(Me.SaveRecordUpdateSQLGet)
        ' Matching on the old timestamp is the optimistic lock: if the stored timestamp differs
        ' from the one loaded, zero rows change and SaveRecord reports ReOpenRequired.
        sSql.Append(" WHERE InvoiceConfigurationId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads the fresh timestamp back, and echoes the key into @ReturnId, so updates fill the
        ' same output parameters as inserts.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InvoiceConfiguration] WHERE InvoiceConfigurationId=@WhereId")
        myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' Uses OldId, the key at load or last save, rather than the current ID. The WHERE still
        ' finds the stored row if ID has been changed in memory.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId())
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Adds one input parameter per saved column, read from the typed properties, plus the
    ''' timestamp and the ReturnId output. Parameters the SQL text does not use are simply left
    ''' unused by the statement.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters( _
                ByRef myDb As Database, _
                ByVal myDbCommand As DbCommand, _
                ByVal bIsInsert As Boolean)
        ' The parameter takes its name from DISPLAY_FIELDNAME and must equal the @InvoiceTypeId in
        ' the INSERT text.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, InvoiceTypeId)
        myDb.AddInParameter(myDbCommand, "RequiresApproval", DbType.Boolean, RequiresApproval)
        myDb.AddInParameter(myDbCommand, "AutoEmail", DbType.Boolean, AutoEmail)
        myDb.AddInParameter(myDbCommand, "AllowApprovalFromFinalisation", DbType.Boolean, AllowApprovalFromFinalisation)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "BypassEmailDialog", DbType.Boolean, BypassEmailDialog)
        myDb.AddInParameter(myDbCommand, "EmailSender", DbType.String, EmailSender)
        myDb.AddInParameter(myDbCommand, "EmailSubject", DbType.String, EmailSubject)
        myDb.AddInParameter(myDbCommand, "EmailBody", DbType.String, EmailBody)
        myDb.AddInParameter(myDbCommand, "UseDefault", DbType.Boolean, UseDefault)
        ' Casts straight to SqlCommand, so this code works only when the Database object produces
        ' SqlClient commands; any other provider throws InvalidCastException.
        Dim parameterConcurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior timestamp, so the parameter only receives. An update sends the
        ' loaded value for the WHERE and receives the new one.
        If bIsInsert Then
            parameterConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            parameterConcurTimeStamp.Direction = ParameterDirection.InputOutput
            parameterConcurTimeStamp.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is declared as a 4-byte Int32 output, and SaveRecord reads it after execution
        ' with CInt.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks fields without the database. Only InvoiceTypeId = 0 is rejected; the new-row default
    ''' of -1 does not match that test.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim ValidationArray As New List(Of IValidateRecordResult)
        If InvoiceTypeId = 0 Then ValidationArray.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Invoice Type must be specified."))
        Return ValidationArray
    End Function
    ''' <summary>
    ''' Adds database-backed errors to the list SaveRecord passes in. It covers a duplicate
    ''' InvoiceTypeId and a stale timestamp.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        Dim iCount As Integer
        With filterArgs
            .ClearFilterParameters()
            .InvoiceTypeId() = Me.InvoiceTypeId
            ' Counts other rows with the same InvoiceTypeId. For example, saving Id 4 with
            ' InvoiceTypeId 2 fails if any row other than 4 has InvoiceTypeId 2; the message warns
            ' that a soft-deleted row can be that match.
            .Id("<>") = Me.ID
            iCount = MyBase.RecordCount(filterArgs)
        End With
        If iCount > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Invoice Type already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' Runs even when the duplicate check already failed, so both errors can come back
        ' together.
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' Filters on OldId and the in-memory ConcurTimeStamp, and the base class decides from that
    ''' query whether the stored row still matches.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        '=======================================================================================================
        'Determine whether Concurrent Time Stamp being used
        '=======================================================================================================
        If "ConcurTimeStamp".Length = 0 Then Return True
        '=======================================================================================================
        'Get FilterArguments for time stamp check
        '=======================================================================================================
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With
        '=======================================================================================================
        'Call to base class is fine, if modified the call to the base class is enough
        '=======================================================================================================
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' On the local path this opens the record into this instance, so mDataRow holds the deleted
    ''' record afterwards. value.Equals(0) is true only for a boxed Integer 0; a Long 0 or the
    ''' string "0" goes on to the open.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, _
                                           ByVal broadCastEvents As Boolean, _
                                           ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        If value.Equals(0) Then
            result = New MethodResult(IMethodResult.MethodResultStatus.CodingError, _
                                      "Unable to delete " & Me.ClassNameAsWords & " & record where InvoiceConfigurationId has not been specified.")
        Else
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.ClientServer, _
                     ISystemArguments.ClientTypeIndex.ClientServerTimebased
                    Dim msgResult As New MethodResult
                    ' The provider receives EnforceDelete and ignoreWarnings, fills
                    ' msgResult.ErrorMessage on failure, and a refusal maps to RecordSaveError.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, msgResult.ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        msgResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        msgResult.Result = IMethodResult.MethodResultStatus.RecordSaveError
                    End If
                    result = msgResult
                Case Else
                    Try
                        result = Me.OpenRecord(value)
                        ' If the record opened and its DeletedDate is earlier than the server
                        ' date, and EnforceDelete is off, the method returns Success without
                        ' running the checks or the delete.
                        If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        End If
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        ' ignoreWarnings is passed as True here, so only errors from
                        ' DeleteRecordOK stop this delete; the caller's ignoreWarnings goes on to
                        ' DeleteChildren.
                        result = Me.DeleteRecordOK(value, True)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        ' Children are handled before this record's own delete command runs, and a
                        ' failure returns before the command is built.
                        result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        Dim filterArgs As New InvoiceConfiguration.FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id() = value
                            ' The base CreateDeleteDbCommand builds the statement from the Id
                            ' filter. The returned row count is not examined, so reaching the next
                            ' line counts as success.
                            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                            End Using
                            ' Flag, audit and broadcast happen only after the command executed
                            ' without throwing.
                            Me.RecordIsDeleted = True
                            Me.DeleteRecordAudit()
                            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End With
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Catch ex As Exception
                        ' SqlExceptions carrying this Number get their message reworded by
                        ' CreateForeignKeyConstraintErrorMessage, and any other failure gets
                        ' the generic message below. Either way the exception is returned
                        ' inside the result, not thrown.
                        If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso _
                        CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                        Return New MethodResult("Error Deleting 'Invoice Configuration' Record: " & ex.Message, ex)
                    End Try
            End Select
        End If
        Return result
    End Function
    '======================================================================
    'IDELETEOK
    '======================================================================
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Locally nothing in this branch adds a message, so the Len tests act on whatever the
        ' MethodResult constructor placed there. Errors are checked before warnings, and
        ' ignoreWarnings skips the warning test.
        Dim result As IMethodResult
        Dim deleteResult As New MethodResult(IMethodResult.MethodResultStatus.CodingError)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, _
                     ISystemArguments.ClientTypeIndex.ClientServerTimebased
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteResult.ErrorMessage, deleteResult.WarningMessage, ignoreWarnings) Then
                    deleteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ' A provider refusal is reported as CodingError here, while DeleteRecord maps
                    ' its own provider refusal to RecordSaveError.
                    deleteResult.Result = IMethodResult.MethodResultStatus.CodingError
                End If
                result = deleteResult
            Case Else
                Dim sAppName As String = Me.ClassNameAsWords
                'Add deletable warning messages to this collection
                'DEFINITE ERRORS!!!!
                '--------------------------------------------------------------------------------------
                'If possible specify a fieldname here.  If not just leave as "" or ommit completely
                '--------------------------------------------------------------------------------------
                If Len(deleteResult.ErrorMessage) > 0 Then
                    ' Returning here with any error message keeps the CodingError status from
                    ' construction.
                    Return deleteResult
                End If
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                'WARNINGS LOGIC: user can if they choose ignore warnings. Warnings Allow soft deletable warnings
                '--------------------------------------------------------------------------------------
                'WARNINGS   Soft deletable warnings
                '--------------------------------------------------------------------------------------
                '--------------------------------------------------------------------------------------
                If Len(deleteResult.WarningMessage) > 0 Then
                    ' A warning returns the result still marked CodingError, so the caller can
                    ' show the warning and retry with ignoreWarnings set.
                    Return deleteResult
                Else
                    deleteResult.Result = IMethodResult.MethodResultStatus.Success
                    Return deleteResult
                End If
        End Select
        Return result
    End Function
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, _
                                                 ByVal broadCastEvents As Boolean, _
                                                 ByVal ignoreWarnings As Boolean, _
                                                 ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base deletes each id through a worker instance created from mSysArgs alone, with no
        ' transaction argument.
        Return MyBase.DeleteRecordsByIds(New InvoiceConfiguration(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' The filter is not cleared, so the DeletedDate parameter from the FilterArguments constructor
    ''' stays in the delete's WHERE.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' No child tables are deleted for this class; the method only reports Success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean,
                                    ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Invoice Configuration", ex)
        End Try

    End Function
    '======================================================================
    'OVERIDABLE CUSTOM LOGIC FOR EASE OF REFERENCE
    '======================================================================
    Private Function GetDeleteFilterArguments() As InvoiceConfiguration.FilterArguments
        ' Only an enforced delete starts from a cleared filter. Otherwise the constructor's
        ' DeletedDate parameter stays on top of the caller's condition.
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
#End Region
    '======================================================================
    'DeleteRecordsByParentId
    '======================================================================
#Region " InvoiceTypeId "
    Public Function DeleteRecordsByInvoiceTypeId(ByVal value As Integer, _
                                                 ByVal bBroadCastEvents As Boolean, _
                                                 ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' The InvoiceTypeId "=" condition is added on top of whatever GetDeleteFilterArguments
        ' left in place.
        Dim filterArgs As InvoiceConfiguration.FilterArguments = GetDeleteFilterArguments()
        Const arithOperator As String = "="
        filterArgs.InvoiceTypeId(arithOperator) = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

    '======================================================================
    'ReActivateRecord
    '======================================================================
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Return
        ' Works on a separate instance, so this object's own row is left as it was. Open and save
        ' failures are thrown as ApplicationException rather than returned.
        Dim parentRecord As New InvoiceConfiguration(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = parentRecord.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' One minute before the old deletion time is passed to the child step. For example, a
        ' record deleted at 10:30 hands on 10:29.
        Dim dateDeleted As DateTime = parentRecord.DeletedDate.AddMinutes(-1)
        ' The DeletedDate setter also clears RecordIsDeleted, since the value becomes
        ' EmptyDateValue.
        parentRecord.DeletedDate = Constants.EmptyDateValue
        ' Uses the parameterless SaveRecord, which goes through the same validation, including the
        ' duplicate InvoiceTypeId check, before writing.
        result = parentRecord.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        Me.ReActivateChildRecords(value, dateDeleted)
    End Sub
    ''' <summary>
    ''' No child records exist for this class, so reactivation stops at the parent.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, _
                                                ByVal originalDeletedDate As DateTime)
        ' Do nothing here
    End Sub

    '======================================================================
    'LIST VIRTUAL METHODS & PROPERTIES
    '======================================================================
#Region " List Virtual Methods & Properties "
#Region " InvoiceConfigurations "
    ''' <summary>
    ''' A new FilterArguments keeps its default DeletedDate parameter, because nothing clears it
    ''' here.
    ''' </summary>
    Public Function InvoiceConfigurations() As IQueryable(Of InvoiceConfiguration)
        Return Me.InvoiceConfigurations(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-column SELECT against mDb for every client type and wraps each returned row in
    ''' its own instance. No ORDER BY is sent, so row order is whatever the database returns.
    ''' </summary>
    Private Function InvoiceConfigurations(ByVal filterArgs As IFilterArguments) As IQueryable(Of InvoiceConfiguration)
        Dim listInvoiceConfigurations As New List(Of InvoiceConfiguration)
        Dim selectSQL As String, osn As String, tn As String
        Dim datTable As DataTable
        Dim invoiceConfigurationItem As InvoiceConfiguration
        selectSQL = "SELECT  InvoiceConfigurationId, InvoiceTypeId, RequiresApproval, AutoEmail, AllowApprovalFromFinalisation, DeletedDate, CreatedDateTime, ConcurTimeStamp, BypassEmailDialog, EmailSender, EmailSubject, EmailBody, UseDefault FROM [dbo].[InvoiceConfiguration]"
        osn = String.Empty
        '------------------------------------------------------------------------------------------
        'In ClientServer ConcurTimeStamp will be returned as Empty
        '------------------------------------------------------------------------------------------
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, osn)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each datRow As DataRow In datTable.Rows
            invoiceConfigurationItem = New InvoiceConfiguration(mSysArgs, mDbTransaction)
            ' Each item gets its own instance sharing this object's mSysArgs and transaction,
            ' loaded straight from the fetched row without a further query.
            invoiceConfigurationItem.OpenRecordByDataRow(datRow)
            listInvoiceConfigurations.Add(invoiceConfigurationItem)
        Next
        ' The list is copied to an array and wrapped with AsQueryable, so LINQ applied by callers
        ' runs in memory on loaded objects, not as SQL.
        Return (listInvoiceConfigurations.ToArray).AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New InvoiceConfiguration.FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported locally; anything else throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, _
                        ISystemArguments.ClientTypeIndex.ClientServerTimebased
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectSQL As String, osn As String, tn As String, essl As String

                Select Case filterArgs.OptionalStringArgument
                    Case "" 'OptionalStringArgument defaulted to None/Empty
                        selectSQL = LIST_SQL
                        osn = LIST_SQL_ORDER_BY
                        essl = ""
                        'DO NOT BE TEMPTED, NEVER USE Me.RecordIsDeleted HERE, just do not
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE comes only from the filter arguments; the comment above forbids mixing
                ' in RecordIsDeleted.
                tn = Data.CreateWhereFromArrayList(filterArgs)
                ' SELECT, WHERE, ORDER BY and an empty extra part are joined by the base
                ' CreateCommand, and the table is returned once the command is disposed.
                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, tn, osn, essl)
                    Dim datTable As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                    Return (datTable)
                End Using
        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New InvoiceConfiguration.FilterArguments)
    End Function
    ''' <summary>
    ''' Builds SQL parts for the base overload, which runs them. Unlike ListAsDataTable, this method
    ''' has no client-server branch of its own.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSQL As String, orderbySQL As String, whereSql As String, groupSQL As String
        Select Case filterArgs.OptionalStringArgument
            Case "" 'OptionalStringArgument defaulted to None/Empty
                groupSQL = "" 'InvoiceConfiguration's don't appear on their own
                orderbySQL = "" 'Sort added below
                ' A LEFT OUTER JOIN keeps configurations whose InvoiceTypeId has no InvoiceType
                ' row; they show a NULL [Invoice Type] and sort by that NULL.
                selectSQL = "SELECT  [dbo].[InvoiceConfiguration].InvoiceConfigurationId As [ID], [dbo].[InvoiceType].InvoiceTypeDescription AS [Invoice Type] FROM [dbo].[InvoiceConfiguration] " & _
                    " LEFT OUTER JOIN [dbo].[InvoiceType] ON [dbo].[InvoiceConfiguration].InvoiceTypeId = [dbo].[InvoiceType].InvoiceTypeId"
                'InvoiceType Has No Deleted Date Property
                orderbySQL = " ORDER BY dbo.InvoiceType.InvoiceTypeDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'DO NOT BE TEMPTED, NEVER USE Me.RecordIsDeleted HERE, just do not
        '------------------------------------------------------------------------------------------
        'Apply 'Whereclauses from filter arguments
        '------------------------------------------------------------------------------------------
        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        ' Hands the SELECT, WHERE, ORDER BY and empty GROUP BY to the base overload, which
        ' executes them.
        Return Me.FetchListForComboControl(filterArgs, selectSQL, whereSql, orderbySQL, groupSQL)
    End Function

    ''' <summary>
    ''' Treats a row as unique when no other row in the table has the same InvoiceTypeId.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields() As String = {InvoiceConfiguration.DISPLAY_FIELDNAME} 'Which fields are IMustBeUniqueInDataTables ?
        ' The base may map InvoiceTypeId to an aliased column name before the comparison runs.
        fields = MyBase.GetMappedFieldNames(fields) 'Override to assign aliased fields if you want
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments, so the base always receives one with
    ''' the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New InvoiceConfiguration.FilterArguments

        Dim selectSQL As String, groupSQL As String, whereSQL As String
        Select Case filterArgs.OptionalStringArgument
            Case "" 'OptionalStringArgument defaulted to None/Empty
                selectSQL = "SELECT [dbo].[InvoiceConfiguration].InvoiceConfigurationId AS [ID], [dbo].[InvoiceType].InvoiceTypeId, [dbo].[InvoiceType].InvoiceTypeDescription AS [Invoice Type], [dbo].[InvoiceConfiguration].RequiresApproval AS [Requires Approval], [dbo].[InvoiceConfiguration].AutoEmail AS [Auto Email], [dbo].[InvoiceConfiguration].AllowApprovalFromFinalisation AS [Allow Approval From Finalisation], [dbo].[InvoiceConfiguration].DeletedDate AS [Deleted Date], [dbo].[InvoiceConfiguration].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[InvoiceConfiguration].BypassEmailDialog AS [Bypass Email Dialog], [dbo].[InvoiceConfiguration].EmailSender AS [Email Sender], [dbo].[InvoiceConfiguration].EmailSubject AS [Email Subject], [dbo].[InvoiceConfiguration].EmailBody AS [Email Body], [dbo].[InvoiceConfiguration].UseDefault AS [Use Default] FROM [dbo].[InvoiceConfiguration]  " & _
                  "INNER JOIN dbo.[InvoiceType] ON [dbo].[InvoiceConfiguration].[InvoiceTypeId] = dbo.[InvoiceType].[InvoiceTypeId]"
                groupSQL = ""
                ' The INNER JOIN drops configurations whose InvoiceTypeId matches no InvoiceType
                ' row, unlike the LEFT OUTER JOIN in FetchListForComboControl.
                selectSQL = "SELECT [dbo].[InvoiceConfiguration].InvoiceConfigurationId AS [ID], dbo.InvoiceType.InvoiceTypeId, dbo.InvoiceType.InvoiceTypeDescription AS [Invoice Type], [dbo].[InvoiceConfiguration].RequiresApproval AS [Approval], [dbo].[InvoiceConfiguration].AutoEmail AS [Auto Email], [dbo].[InvoiceConfiguration].BypassEmailDialog AS [Bypass Email Dialog], [dbo].[InvoiceConfiguration].DeletedDate AS [Deleted Date], [dbo].[InvoiceConfiguration].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[InvoiceConfiguration]  " & _
                  "INNER JOIN dbo.InvoiceType ON [dbo].[InvoiceConfiguration].[InvoiceTypeId] = dbo.InvoiceType.[InvoiceTypeId]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSQL = Data.CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql is passed through as given; the single-argument overload sends
        ' an empty one.
        Return Me.FetchList(filterArgs, selectSQL, whereSQL, orderBySql, groupSQL)
    End Function

    ''' <summary>
    ''' Locally no fetch names are defined, so every name throws SystemException naming the fetch
    ''' and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, _
                                   ISystemArguments.ClientTypeIndex.ClientServerTimebased
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally no operation names exist, so the method returns False and sets errmsg for any
    ''' methodName instead of throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, _
                                                      ByVal szData As String, _
                                                      ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, _
                 ISystemArguments.ClientTypeIndex.ClientServerTimebased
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
    ''' The DataSet overload follows the same rule: provider for client-server, False with errMsg
    ''' for every name otherwise.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, _
                                                      ByVal dsData As DataSet, _
                                                      ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, _
                 ISystemArguments.ClientTypeIndex.ClientServerTimebased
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
#Region " ListAs... "
    ''' <summary>
    ''' Passes Nothing instead of a FilterArguments, so unlike InvoiceConfigurations() no default
    ''' DeletedDate parameter is supplied.
    ''' </summary>
    Public Function ListAsInvoiceConfigurations() As List(Of InvoiceConfiguration)
        Return Me.ListAsInvoiceConfigurations(Nothing)
    End Function
    ''' <summary>
    ''' Same query and per-row loading as InvoiceConfigurations, but returns a List, so callers can
    ''' add or remove items.
    ''' </summary>
    Private Function ListAsInvoiceConfigurations(ByVal filterArgs As IFilterArguments) As List(Of InvoiceConfiguration)
        Dim listInvoiceConfigurations As New List(Of InvoiceConfiguration)
        Dim selectSQL As String, osn As String, tn As String
        Dim datTable As DataTable
        Dim invoiceConfigurationItem As InvoiceConfiguration
        selectSQL = "SELECT  InvoiceConfigurationId, InvoiceTypeId, RequiresApproval, AutoEmail, AllowApprovalFromFinalisation, DeletedDate, CreatedDateTime, ConcurTimeStamp, BypassEmailDialog, EmailSender, EmailSubject, EmailBody, UseDefault FROM [dbo].[InvoiceConfiguration]"
        osn = String.Empty
        '------------------------------------------------------------------------------------------
        'In ClientServer ConcurTimeStamp will be returned as Empty
        '------------------------------------------------------------------------------------------
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, osn)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each datRow As DataRow In datTable.Rows
            invoiceConfigurationItem = New InvoiceConfiguration(mSysArgs, mDbTransaction)
            invoiceConfigurationItem.OpenRecordByDataRow(datRow)
            listInvoiceConfigurations.Add(invoiceConfigurationItem)
        Next
        Return listInvoiceConfigurations
    End Function
#End Region
#End Region
#Region " FilterCriteria... "
#Region " ....ByInvoiceTypeId "
    ''' <summary>
    ''' Combines an InvoiceTypeId "=" match with DeletedDate "&gt;=" the given date; the three
    ''' sibling methods use the same filter and differ only in the return shape.
    ''' </summary>
    Public Function InvoiceConfigurationsByInvoiceTypeId(ByVal value As Integer, _
                                              ByVal deletedDate As DateTime) As IQueryable(Of InvoiceConfiguration)
        Const arithOperator As String = "="
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        With filterArgs
            ' For example, passing D returns rows with this InvoiceTypeId whose DeletedDate is D
            ' or later.
            .DeletedDate(">=") = deletedDate
            .InvoiceTypeId(arithOperator) = value
        End With
        Return Me.InvoiceConfigurations(filterArgs)
    End Function
    Public Function ListAsDataTableByInvoiceTypeId(ByVal value As Integer, _
                                                   ByVal deletedDate As DateTime) As DataTable
        Const arithOperator As String = "="
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InvoiceTypeId(arithOperator) = value
        End With
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsInvoiceConfigurationsByInvoiceTypeId(ByVal value As Integer, _
                                                 ByVal deletedDate As DateTime) As List(Of InvoiceConfiguration)
        Const arithOperator As String = "="
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InvoiceTypeId(arithOperator) = value
        End With
        Return Me.ListAsInvoiceConfigurations(filterArgs)
    End Function
    Public Function FetchListForComboControlByInvoiceTypeId(ByVal value As Integer, _
                                                           ByVal deletedDate As DateTime) As DataTable
        Const arithOperator As String = "="
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InvoiceTypeId(arithOperator) = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function
#End Region
#Region " ....ByDeletedDate "
    ''' <summary>
    ''' Filters only on DeletedDate "&gt;=" value. The three sibling methods use the same filter
    ''' with a different return shape.
    ''' </summary>
    Public Function InvoiceConfigurationsByDeletedDate(ByVal value As DateTime) As IQueryable(Of InvoiceConfiguration)
        Const arithOperator As String = ">="
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(arithOperator) = value
        End With
        Return Me.InvoiceConfigurations(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Const arithOperator As String = ">="
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(arithOperator) = value
        End With
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsInvoiceConfigurationsByDeletedDate(ByVal value As DateTime) As List(Of InvoiceConfiguration)
        Const arithOperator As String = ">="
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(arithOperator) = value
        End With
        Return Me.ListAsInvoiceConfigurations(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Const arithOperator As String = ">="
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(arithOperator) = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function
#End Region
#End Region
#Region " RecordCountBy... "
#Region " RecordCountByInvoiceTypeId "
    ''' <summary>
    ''' Counts rows through the base RecordCount with the same two conditions as the
    ''' ...ByInvoiceTypeId list methods.
    ''' </summary>
    Public Function RecordCountByInvoiceTypeId(ByVal value As Integer, _
                                     ByVal deletedDate As DateTime) As Integer
        Const arithOperator As String = "="
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InvoiceTypeId(arithOperator) = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function
#End Region
#Region " RecordCountByDeletedDate "
    ''' <summary>
    ''' Counts rows whose DeletedDate is on or after the given date.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Const arithOperator As String = ">="
        Dim filterArgs As New InvoiceConfiguration.FilterArguments
        With filterArgs
            .DeletedDate(arithOperator) = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function
#End Region
#End Region
    '======================================================================
    'CONSTRUCTORS
    '======================================================================
    Public Sub New()
        ' Each constructor only forwards to the matching base constructor.
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    ''' <summary>
    ''' Instances made from this pair share the caller's transaction; the InvoiceType cache and the
    ''' list helpers pass both values on.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)

    End Sub
    ''' <summary>
    ''' ClassNameAsWords feeds the delete messages and DeleteRecordOK. UsesDeletedDate = True
    ''' switches the base onto soft-delete handling for this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = InvoiceConfiguration.ClassNameToText
        '------------------------------------------------------------------------------------------------------
        ' STANDARD CODING START
        'USE DELETEDDATE - TRUE: Allows for soft delete data
        'USE DELETEDDATE - False: No deleted date exists, and delete allowed, or if record exists it is a hard
        '                         delete ie. data is truly deleted from the database
        '------------------------------------------------------------------------------------------------------
        Me.UsesDeletedDate = True
    End Sub
    '======================================================================
    'SUPPORT FOR CUSTOM UI LOGIC
    '======================================================================
#Region "Custom UI Logic"
    ''' <summary>
    ''' Returns the same 13-column SELECT that the list helpers use, in FieldNames.ToArray order.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        'NOTES: Only Provide a GetOpenRecordSelect if you need it.
        Return InvoiceConfiguration.FieldNames.OpenRecordSelect
    End Function
#End Region

    '======================================================================
    'RecordData
    '======================================================================
#Region "RecordData Property Set & Get"
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Converts the current row to a dictionary through the base Data helper.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A caller can assign RecordData before any open or AddNew; NewData creates the row
            ' first.
            If mDataRow Is Nothing Then NewData()
            'Uses code genaration for DataRowToRecordData but relies on RadPropertyKey Attributes
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId follows the incoming key, so a later save updates that stored row. For
            ' example, a dictionary with InvoiceConfigurationId 12 gives OldId 12 and mbIsNew
            ' False, and the next save runs UPDATE WHERE InvoiceConfigurationId = 12.
            Me.OldId = Me.ID
            ' Only a key of 0 marks the record as new. A DBNull key would make CInt throw here.
            Me.mbIsNew = (CInt(mDataRow("InvoiceConfigurationId")) = 0)
            ' Derived from the incoming DeletedDate in the same way as the DeletedDate setter.
            Me.RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
#End Region
    '======================================================================
    'COMMON INITIALISATION LOGIC
    '======================================================================
    Protected Overrides Sub mDataTableInit()
        '======================================================================
        'Create New DataTable & Columns in Code
        '======================================================================
        '======================================================================
        mDataTable = New DataTable
        ' Defines the 13 columns that mDataRow uses, in FieldNames.ToArray order; the defaults
        ' here are what AddNew's row starts with.
        With mDataTable
            Dim col As DataColumn 'Temp variable for column declaration
            col = New DataColumn("InvoiceConfigurationId", GetType(System.Int32))
            ' Key 0 means "not saved"; RecordData and OpenRecord test for this value.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            ' -1 marks "no invoice type chosen"; the InvoiceType property then resets its cache
            ' instead of opening a record.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("RequiresApproval", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("AutoEmail", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("AllowApprovalFromFinalisation", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            ' New rows start as not deleted; the DeletedDate getter and RecordIsDeleted both rely
            ' on this value.
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' No default is set, so this column is DBNull until AddNew or a load fills it; the
            ' getter then returns Nothing.
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)

            ' Stays empty until a save or load supplies the server timestamp that updates compare
            ' against.
            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn("BypassEmailDialog", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("EmailSender", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("EmailSubject", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("EmailBody", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("UseDefault", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

        End With
    End Sub

End Class
