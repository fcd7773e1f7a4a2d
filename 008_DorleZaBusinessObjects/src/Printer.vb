' Maps one row of the Printer table to an editable business object whose values live in a single
' DataRow, mDataRow, built with the defaults set in mDataTableInit and filled by AddNew,
' RecordData or the base open methods. Reading, listing and counting go through the nested
' FilterArguments, whose constructor adds a default deleted-date condition, and through SQL
' assembled here and run by the shared Data helpers. SaveRecord validates in memory and against
' the database, then runs an INSERT or an UPDATE guarded by ConcurTimeStamp, and reads the new key
' and stamp back through output parameters. Deletion first checks the blocking child tables, then
' deletes two dependent child sets, then runs the delete command for the row itself. Reactivation
' clears DeletedDate and reactivates children deleted at about the same moment. For the two
' web-service client types, saving, deleting, listing and the generic operations are handed whole
' to mSysArgs.DalvaVanProvider.
Option Explicit On
Option Strict On
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Torvovia

''' <summary>
''' Each instance holds one record at a time. mbIsNew, OldId, the cached PrinterType and Facility
''' objects and RecordIsDeleted all describe that current record. AddNew, Clone and the RecordData
''' setter are the places that reset them. The lookup, deletion-check and reactivation objects it
''' creates are given the same mSysArgs and mDbTransaction, so their reads and writes run in the
''' caller's transaction.
''' </summary>
<DataContract()> _
Public Class Printer
    Inherits BaseBusinessClass

    ''' <summary>
    ''' DisplayMember returns this column, so bound lists show the description while ValueMember
    ''' supplies PrinterId.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PrinterDescription"
    Public Const ClassNameToText As String = "Printer"
    ''' <summary>
    ''' TABLE_NAME qualifies every filter that FilterArguments sets, and it prefixes the columns in
    ''' the combo-box select. It must match the table named in the hand-written SQL below.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Printer]"
    ''' <summary>
    ''' _printerType and _facility are lazy caches for the PrinterType and Facility properties. They
    ''' are reopened whenever the foreign-key value stops matching the cached object's ID.
    ''' </summary>
    Private _printerType As PrinterType
    Private _facility As Facility
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase files this text under the ConcurTimeStamp field when
    ''' IsTimeStampCurrent reports that the stored stamp has moved on.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by ListAsDataTable when OptionalStringArgument is empty. The bracketed aliases
    ''' become the column names of the returned DataTable. LIST_SQL_ORDER_BY is passed separately so
    ''' the WHERE clause can be placed between the two parts.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PrinterId, PrinterCode As [Printer Code], PrinterDescription As [Printer Description] FROM [dbo].[Printer]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PrinterDescription"

    ''' <summary>
    ''' Base-class code that asks for filter arguments gets the nested type, so it inherits the
    ''' default deleted-date condition added by that type's constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name met in a filter expression into its column name. Every mapping
    ''' here is one-to-one except ID, which becomes PrinterId. The navigation properties
    ''' (PrinterType, Facility) and the child-list properties have no column and fall through to the
    ''' exception.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "PrinterId"
            Case "PrinterCode" : Return "PrinterCode"
            Case "PrinterDescription" : Return "PrinterDescription"
            Case "NetworkShare" : Return "NetworkShare"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "SpecifyPrintTray" : Return "SpecifyPrintTray"
            Case "PrinterTray" : Return "PrinterTray"
            Case "PrinterTrayKind" : Return "PrinterTrayKind"
            Case "IsCloudPrinter" : Return "IsCloudPrinter"
            Case "CloudPrinterId" : Return "CloudPrinterId"
            Case "PrinterTypeId" : Return "PrinterTypeId"
            Case "EvdaniaId" : Return "EvdaniaId"
            Case "IpAddress" : Return "IpAddress"
            Case "Port" : Return "Port"
            Case "FacilityId" : Return "FacilityId"
            ' An unmapped name, for example "PrinterType", raises NotSupportedException instead of
            ' producing SQL against a column that does not exist.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Returning False opts this class out of the generic UI handling that the base class exposes
    ''' through this flag.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' ToString delegates to UniqueDescription, so a Printer shown in a list or in the debugger
    ''' reads as its code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The description is built from PrinterCode alone. A record with code "LBL01" therefore
    ''' describes itself as "LBL01".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get

            Dim sb As StringBuilder = New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            With Me
                sb.Append(.PrinterCode)
            End With
            Return sb.ToString
        End Get
    End Property
    ''' <summary>
    ''' FindMember, PrimaryKeyFieldName and ValueMember tell the base class and bound controls which
    ''' columns serve for lookup by code, for the key, and for the selected value. The first is
    ''' PrinterCode; the other two are PrinterId.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return FieldNames.PrinterCode
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String 'like FieldNames.StateId
        Get
            Return FieldNames.PrinterId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.PrinterId
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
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
    ''' <summary>
    ''' ID is typed Object to satisfy the base class, but the column is an Integer with default 0.
    ''' Callers here convert it with CInt.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value that OpenRecord and DeleteRecord treat as
            ' "no record specified".
            If IsDBNull(mDataRow.Item(FieldNames.PrinterId)) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.PrinterId)
            End If

        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull. Reading ID straight afterwards
            ' therefore yields 0 rather than Nothing.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item(FieldNames.PrinterId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.PrinterId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes bind the label, the database column, a 10-character limit and the required
    ''' rule for the UI. ValidateRecord repeats the required check in code. The getter casts
    ''' directly, so a DBNull in this column would raise InvalidCastException; new rows start with
    ''' "" from mDataTableInit.
    ''' </summary>
    <DisplayName("Code")> <RadPropertyKey("[dbo].[Printer]", "PrinterCode")> <StringLength(10)> <Required(ErrorMessage:="Code is required")> Public Property PrinterCode() As String
        Get
            Return CType(mDataRow.Item(FieldNames.PrinterCode), String)
        End Get
        Set(ByVal value As String)
            ' Visual Basic's Trim returns "" for Nothing, so the column never receives Nothing
            ' from this setter. "  P01 " is stored as "P01".
            mDataRow.Item(FieldNames.PrinterCode) = Trim(value)
        End Set
    End Property

    <DisplayName("Description")> <RadPropertyKey("[dbo].[Printer]", "PrinterDescription")> <StringLength(50)> <Required(ErrorMessage:="Description is required")> Public Property PrinterDescription() As String
        Get
            Return CType(mDataRow.Item(FieldNames.PrinterDescription), String)
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.PrinterDescription) = Trim(value)
        End Set
    End Property

    <DisplayName("Network Share")> <RadPropertyKey("[dbo].[Printer]", "NetworkShare")> <StringLength(500)> Public Property NetworkShare() As String
        Get
            Return CType(mDataRow.Item(FieldNames.NetworkShare), String)
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.NetworkShare) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Unlike CreatedDateTime, this getter has no DBNull guard. It relies on the column default
    ''' Constants.EmptyDateValue and on AddNew, which sets the same value.
    ''' </summary>
    <DisplayName("Deleted Date")> <RadPropertyKey("[dbo].[Printer]", "DeletedDate")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow.Item(FieldNames.DeletedDate), DateTime)
        End Get
        Set(ByVal value As DateTime)
            ' Nothing for a DateTime is its default value, DateTime.MinValue. That value is folded
            ' into EmptyDateValue, so "not deleted" has a single stored form.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is kept in step on every assignment. Any value other than
            ' EmptyDateValue marks the record deleted, and assigning EmptyDateValue marks it live
            ' again, as ReActivateRecord does.
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here: AddNew sets it directly on the row, and CreateInsertDbCommand does not list
    ''' it, so saving does not write it. A DBNull value reads as DateTime.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time")> <RadPropertyKey("[dbo].[Printer]", "CreatedDateTime")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return DateTime.MinValue
            Else
                Return CType(mDataRow.Item(FieldNames.CreatedDateTime), DateTime)
            End If
        End Get

    End Property

    ''' <summary>
    ''' The UIHint hides the stamp in forms. The stamp is read from the database after each save and
    ''' compared in the UPDATE WHERE clause. DBNull reads as Nothing, and this is the state of a new
    ''' row before its first insert.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> <RadPropertyKey("[dbo].[Printer]", "ConcurTimeStamp")> <UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            ' The setter stores the given array without checks. The code here assigns it only from
            ' database output parameters in SaveRecord, or through the base class.
            mDataRow.Item(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property


    ''' <summary>
    ''' When this is True, ValidateRecord also requires PrinterTray to be non-empty.
    ''' </summary>
    <DisplayName("Specify Print Tray")> <RadPropertyKey("[dbo].[Printer]", "SpecifyPrintTray")> <UIHint("CheckBox")> Public Property SpecifyPrintTray() As Boolean
        Get
            Return CType(mDataRow.Item(FieldNames.SpecifyPrintTray), Boolean)
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item(FieldNames.SpecifyPrintTray) = value
        End Set
    End Property

    <DisplayName("Tray")> <RadPropertyKey("[dbo].[Printer]", "PrinterTray")> <StringLength(20)> Public Property PrinterTray() As String
        Get
            Return CType(mDataRow.Item(FieldNames.PrinterTray), String)
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.PrinterTray) = Trim(value)
        End Set
    End Property

    <DisplayName("Tray Kind")> <RadPropertyKey("[dbo].[Printer]", "PrinterTrayKind")> Public Property PrinterTrayKind() As Integer
        Get
            Return CType(mDataRow.Item(FieldNames.PrinterTrayKind), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(FieldNames.PrinterTrayKind) = value
        End Set
    End Property

    <DisplayName("Is Cloud")> <RadPropertyKey("[dbo].[Printer]", "IsCloudPrinter")> <UIHint("CheckBox")> Public Property IsCloudPrinter() As Boolean
        Get
            Return CType(mDataRow.Item(FieldNames.IsCloudPrinter), Boolean)
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item(FieldNames.IsCloudPrinter) = value
        End Set
    End Property

    <DisplayName("Cloud")> <RadPropertyKey("[dbo].[Printer]", "CloudPrinterId")> Public Property CloudPrinterId() As Integer
        Get
            Return CType(mDataRow.Item(FieldNames.CloudPrinterId), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(FieldNames.CloudPrinterId) = value
        End Set
    End Property

    ''' <summary>
    ''' Required, shown as a printer-type drop-down, and flagged for list filtering. ValidateRecord
    ''' treats 0, the column default, as "not specified".
    ''' </summary>
    <DisplayName("Type")> <RadPropertyKey("[dbo].[Printer]", "PrinterTypeId")> <Required(ErrorMessage:="Type is required")> <UIHint("DDLPrinterTypes")> <RadListFilterAttribute(True, 0)> Public Property PrinterTypeId() As Integer
        Get
            Return CType(mDataRow.Item(FieldNames.PrinterTypeId), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(FieldNames.PrinterTypeId) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily creates a PrinterType on this record's sysArgs and transaction and starts it with
    ''' AddNew. On each read it compares the cached ID with PrinterTypeId. A match returns the cache
    ''' without touching the database; a mismatch reopens or resets it.
    ''' </summary>
    Public ReadOnly Property PrinterType() As PrinterType
        Get
            If _printerType Is Nothing Then
                _printerType = New PrinterType(mSysArgs, mDbTransaction)
                _printerType.AddNew()
            End If
            With Me._printerType
                ' Example: with PrinterTypeId 3 and a cached type whose ID is 5, the cache is
                ' reopened on key 3. If the next read still finds 3, no query is made.
                If CInt(.ID) <> Me.PrinterTypeId Then
                    ' -1 is treated as "no type", and the cached object is reset with AddNew
                    ' instead of being opened.
                    If Me.PrinterTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PrinterTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' On a failed open the cache is dropped before the exception is
                            ' thrown. The next read then starts again from a fresh PrinterType
                            ' instead of reusing a half-loaded one.
                            Me._printerType = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me._printerType
        End Get
    End Property

    <DisplayName("Evdania")> <RadPropertyKey("[dbo].[Printer]", "EvdaniaId")> <StringLength(5)> Public Property EvdaniaId() As String
        Get
            Return CType(mDataRow.Item(FieldNames.EvdaniaId), String)
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.EvdaniaId) = Trim(value)
        End Set
    End Property

    <DisplayName("Ip Address")> <RadPropertyKey("[dbo].[Printer]", "IpAddress")> <StringLength(20)> Public Property IpAddress() As String
        Get
            Return CType(mDataRow.Item(FieldNames.IpAddress), String)
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.IpAddress) = Trim(value)
        End Set
    End Property

    <DisplayName("Port")> <RadPropertyKey("[dbo].[Printer]", "Port")> Public Property Port() As Integer
        Get
            Return CType(mDataRow.Item(FieldNames.Port), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(FieldNames.Port) = value
        End Set
    End Property

    ''' <summary>
    ''' Required, and filtered in lists like PrinterTypeId. Its column default in mDataTableInit is
    ''' -1, not 0, and the Facility property reads -1 as "no facility".
    ''' </summary>
    <DisplayName("Facility")> <RadPropertyKey("[dbo].[Printer]", "FacilityId")> <Required(ErrorMessage:="Facility is required")> <UIHint("DDLFacilitys")> <RadListFilterAttribute(True, 0)> Public Property FacilityId() As Integer
        Get
            Return CType(mDataRow.Item(FieldNames.FacilityId), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(FieldNames.FacilityId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy-cache pattern as PrinterType. It creates, compares the ID with FacilityId, resets
    ''' on -1, reopens on a mismatch, and drops the cache and throws ApplicationException if the
    ''' open fails.
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With Me._facility
                If CInt(.ID) <> Me.FacilityId Then
                    If Me.FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.FacilityId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Me._facility = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me._facility
        End Get
    End Property

    ''' <summary>
    ''' Each child-list property builds a throw-away child object and asks it for rows linked to
    ''' CInt(ID). The record's own CreatedDateTime is passed as the date argument. A query runs on
    ''' every read, because nothing is cached.
    ''' </summary>
    Public ReadOnly Property LabelPrinterDefaultss As System.Collections.Generic.List(Of LabelPrinterDefaults)
        Get
            Dim rc As New LabelPrinterDefaults(mSysArgs, mDbTransaction)
            Return rc.ListAsLabelPrinterDefaultssByPrinterId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PrinterPalletCardFormatMaps As System.Collections.Generic.List(Of PrinterPalletCardFormatMap)
        Get
            Dim rc As New PrinterPalletCardFormatMap(mSysArgs, mDbTransaction)
            Return rc.ListAsPrinterPalletCardFormatMapsByPrinterId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PrintingStationAreas As System.Collections.Generic.List(Of PrintingStationArea)
        Get
            Dim rc As New PrintingStationArea(mSysArgs, mDbTransaction)
            Return rc.ListAsPrintingStationAreasByPrinterId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property TransPalletPrintJobs As System.Collections.Generic.List(Of TransPalletPrintJob)
        Get
            Dim rc As New TransPalletPrintJob(mSysArgs, mDbTransaction)
            Return rc.ListAsTransPalletPrintJobsByPrinterId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property UserPalletCardPrinters As System.Collections.Generic.List(Of UserPalletCardPrinter)
        Get
            Dim rc As New UserPalletCardPrinter(mSysArgs, mDbTransaction)
            Return rc.ListAsUserPalletCardPrintersByPrinterId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Starts a new, unsaved record. mbIsNew routes the next save to INSERT, and OldId 0 means
    ''' there is no stored key to match. A fresh row from CreateDataRow takes the column defaults
    ''' from mDataTableInit.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        'Defaults for all necessary fields.
        mDataRow.Item(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value of the current row but makes it new again. With PrinterId 0, mbIsNew
    ''' True and OldId 0, the next SaveRecord inserts a copy and reads back its generated key.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.PrinterId) = 0      'Reset the Primary Key to '0' so it get generated as a new key.
    End Sub

    ''' <summary>
    ''' This override adds nothing. The filter goes straight to the base implementation.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' A DBNull key returns False without querying. Any other value is converted with CInt and
    ''' checked through an Id filter, so Nothing becomes 0 and a non-numeric string raises an
    ''' exception.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            'Call the overloaded function RecordExists(filterArgs)
            Dim filterArgs As New Printer.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id() = CInt(value)

            End With
            Return RecordExists(filterArgs)
        End If

    End Function

    ''' <summary>
    ''' Builds a blank row from a separate Printer's table so that it carries every column default.
    ''' It then hands that row, together with the column list from FieldNames.ToArray, to the base
    ''' InitDataRow to initialise the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim o As New Printer(mSysArgs, mDbTransaction)
        Dim emptyDataRow As DataRow = o.mDataTable.NewRow
        InitDataRow(dataRow, emptyDataRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Looks up the integer PrinterId for a printer code through the base generic helper, which
    ''' uses this class's table and FindMember settings.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()

    End Function

    ''' <summary>
    ''' A key that converts to 0, including Nothing, is refused with a Failed result before any
    ''' query is made. Otherwise the key becomes an Id filter on freshly cleared arguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult 'nb generic
        If CType(value, Integer) = 0 Then   'nb primary key
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New Printer.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Opens by code through the same filter path as OpenRecord. The "=" operator is the default,
    ''' and the code is sent as AnsiString by FilterArguments.PrinterCode.
    ''' </summary>
    Public Function OpenRecordByPrinterCode(ByVal printerCode As String) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New Printer.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PrinterCode() = printerCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Exists-check by code. It clears the filter first, as the key lookups do, and then filters on
    ''' the code alone.
    ''' </summary>
    Public Function RecordExistsForPrinterCode(ByVal printerCode As String) As Boolean
        Dim filterArgs As New Printer.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PrinterCode() = printerCode
        End With
        Return RecordExists(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' Saves the current row and returns a MethodResult instead of throwing; database exceptions
    ''' are caught below. broadCastEvents controls whether listeners are told of the insert or
    ''' update once the save succeeds.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim saveType As IObjectEvents.zalbeRexAction
        Dim myErrorText As IMethodResult = New MethodResult
        ' saveType is fixed before any work. mbIsNew is cleared only after a successful write, so
        ' the broadcast and the audit both see Inserting for a first save.
        If mbIsNew Then
            saveType = IObjectEvents.zalbeRexAction.Inserting
        Else
            saveType = IObjectEvents.zalbeRexAction.Updating
        End If
        Dim errors As List(Of IValidateRecordResult)

        ' Web-service clients pass the whole object to DalvaVanProvider and return at once. Local
        ' validation, the concurrency check, the audit and ReOpenRequired below apply only to
        ' clients that talk to the database directly.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSvc, ISystemArguments.ClientTypeIndex.GUIWithWebSvc
                Dim myResult As New MethodResult
                ' The provider receives the whole object and fills myResult.ErrorMessage on
                ' failure. A False return becomes WebServiceFailed rather than Failed, so callers
                ' can tell a remote failure apart.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(saveType, ID)
                    End If
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.WebServiceFailed
                End If
                Return myResult
        End Select

        ' Cleared on every local save. It is set again only when the guarded UPDATE matches no
        ' row.
        ReOpenRequired = False
        'Validate the record.
        errors = ValidateRecord()
        ' Database checks append to the same list as the in-memory checks. One failed save can
        ' therefore report a missing code, a duplicate code and a stale stamp together.
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' A valid record with nothing changed counts as a success without touching the database,
        ' so no audit or broadcast occurs.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Try
            ' mbIsNew decides both the statement (INSERT or UPDATE) and the direction of the
            ' ConcurTimeStamp parameter.
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim returnValue As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            ' Zero affected rows means the UPDATE's WHERE clause found no PrinterId = OldId row
            ' with the stamp held in memory. The caller gets DataWasChangedSinceLastOpen, and
            ' ReOpenRequired tells it to reload before trying again.
            If returnValue = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.DataWasChangedSinceLastOpen)
            End If
            ' Only inserts take the key from the ReturnId output, which CreateInsertDbCommand
            ' fills from SCOPE_IDENTITY(). Updates keep the ID already on the row.
            If mbIsNew Then
                mDataRow.Item(FieldNames.PrinterId) = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
            End If
            ' FieldNames.ConcurTimeStamp is a non-empty constant, so the fresh stamp from the
            ' output parameter is always written back. Without it, the next update would compare
            ' against a stale stamp and match no row.
            If FieldNames.ConcurTimeStamp.Length > 0 Then 'has concur field then update the dataRow
                mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If
            ' The audit runs before AcceptChanges, while the row still holds both its original and
            ' current versions. After AcceptChanges the two are merged and HasChanges would see
            ' nothing.
            SaveRecordAudit(saveType)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(saveType, ID)
            End If
            ' OldId takes the saved key, so a later UPDATE's WhereId and IsTimeStampCurrent both
            ' look for this row. For a new record that is the identity just read back.
            OldId = ID 'update OldId to new, if updated.
            mbIsNew = False  'End Edit/AddNew Session

            myErrorText.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            myErrorText = New MethodResult("Error Saving Printer", ex)
        End Try
        Return myErrorText

    End Function

    ''' <summary>
    ''' Applies a checked-list edit. Web-service client types forward every argument to the
    ''' provider. Locally, the checked values are handled first, then the unchecked ones, and the
    ''' first failing save or delete is returned at once, leaving later values unprocessed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSvc, ISystemArguments.ClientTypeIndex.GUIWithWebSvc
                Dim myResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myResult.ErrorMessage) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.WebServiceFailed
                End If
                Return myResult
        End Select

        Dim iListBoxID As Integer = CInt(parentId)
        Dim filterArgs As Printer.FilterArguments
        filterArgs = New Printer.FilterArguments

        With filterArgs
            'Add records which have been checked.
            For i As Integer = 0 To checkedValues.Length - 1
                Dim iChecked As Integer = CInt(checkedValues.GetValue(i))

                .ClearFilterParameters()
                If RecordExists(filterArgs) Then
                Else
                    AddNew()

                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next

            'Delete records which have been un-checked.
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim iUnChecked As Integer = CInt(unCheckedValues.GetValue(i))


                .ClearFilterParameters()
                .Id() = iUnChecked

                If RecordExists(filterArgs) Then
                    ' EnforceDelete is set on this instance before the delete and is not reset
                    ' afterwards. Later deletes on the same object therefore also run enforced.
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function


    ''' <summary>
    ''' The override only passes through to the base change tracking. The trailing note about key
    ''' fields is not acted on here.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean  'nb the Key fields have to be done as special cases for their dependence upon IsNew
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement type follows mbIsNew while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew as bIsInsert, so both agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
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
    ''' The column list and the VALUES list must stay in the same order and length. PrinterId is
    ''' omitted because the database generates it, and CreatedDateTime and ConcurTimeStamp are left
    ''' out of the insert as well.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As New System.Text.StringBuilder
        sSql.Append("INSERT INTO [dbo].[Printer](")
        sSql.Append(FieldNames.PrinterCode)
        sSql.Append(", ").Append(FieldNames.PrinterDescription)
        sSql.Append(", ").Append(FieldNames.NetworkShare)
        sSql.Append(", ").Append(FieldNames.DeletedDate)
        'nb ConcurTimeStamps are not written to !!!
        sSql.Append(", ").Append(FieldNames.SpecifyPrintTray)
        sSql.Append(", ").Append(FieldNames.PrinterTray)
        sSql.Append(", ").Append(FieldNames.PrinterTrayKind)
        sSql.Append(", ").Append(FieldNames.IsCloudPrinter)
        sSql.Append(", ").Append(FieldNames.CloudPrinterId)
        sSql.Append(", ").Append(FieldNames.PrinterTypeId)
        sSql.Append(", ").Append(FieldNames.EvdaniaId)
        sSql.Append(", ").Append(FieldNames.IpAddress)
        sSql.Append(", ").Append(FieldNames.Port)
        sSql.Append(", ").Append(FieldNames.FacilityId)
        sSql.Append(") VALUES(")
        sSql.Append(" @PrinterCode")
        sSql.Append(", @PrinterDescription")
        sSql.Append(", @NetworkShare")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @SpecifyPrintTray")
        sSql.Append(", @PrinterTray")
        sSql.Append(", @PrinterTrayKind")
        sSql.Append(", @IsCloudPrinter")
        sSql.Append(", @CloudPrinterId")
        sSql.Append(", @PrinterTypeId")
        sSql.Append(", @EvdaniaId")
        sSql.Append(", @IpAddress")
        sSql.Append(", @Port")
        sSql.Append(", @FacilityId")
        ' The trailing SELECT runs in the same batch. It fills the ReturnId and ConcurTimeStamp
        ' output parameters from the row whose key SCOPE_IDENTITY() returns, which is the identity
        ' created by this INSERT.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Printer] WHERE PrinterId= SCOPE_IDENTITY()")  'Don't forget t modify this if PK is varchar
        Return myDb.GetSqlStringCommand(sSql.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet in the base class. This method adds the
    ''' optimistic-concurrency WHERE clause and a SELECT that returns the unchanged key and the new
    ''' stamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As New System.Text.StringBuilder
        sSql.Append("UPDATE [dbo].[Printer] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        ' Matching on the old stamp makes the update affect no row when another save has changed
        ' the record first. SaveRecord treats that zero count as a concurrency conflict.
        sSql.Append(" WHERE PrinterId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Printer] WHERE PrinterId=@WhereId")  'Don't forget t modify this if PK is varchar
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' WhereId is OldId, the key the row had when it was loaded or last saved. The update
        ' therefore targets the stored record even if ID was changed in memory.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Adds one input parameter per column written by the INSERT. The update's SET clause relies on
    ''' the same names. Parameter names carry no "@" here; the Database wrapper supplies the prefix.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "PrinterCode", DbType.String, PrinterCode)
        myDb.AddInParameter(myDbCommand, "PrinterDescription", DbType.String, PrinterDescription)
        myDb.AddInParameter(myDbCommand, "NetworkShare", DbType.String, NetworkShare)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)       'nb created and deleted dates are machine time.
        myDb.AddInParameter(myDbCommand, "SpecifyPrintTray", DbType.Boolean, SpecifyPrintTray)
        myDb.AddInParameter(myDbCommand, "PrinterTray", DbType.String, PrinterTray)
        myDb.AddInParameter(myDbCommand, "PrinterTrayKind", DbType.Int32, PrinterTrayKind)
        myDb.AddInParameter(myDbCommand, "IsCloudPrinter", DbType.Boolean, IsCloudPrinter)
        myDb.AddInParameter(myDbCommand, "CloudPrinterId", DbType.Int32, CloudPrinterId)
        myDb.AddInParameter(myDbCommand, "PrinterTypeId", DbType.Int32, PrinterTypeId)
        myDb.AddInParameter(myDbCommand, "EvdaniaId", DbType.String, EvdaniaId)
        myDb.AddInParameter(myDbCommand, "IpAddress", DbType.String, IpAddress)
        myDb.AddInParameter(myDbCommand, "Port", DbType.Int32, Port)
        myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
        'ConcurTimeStamp - Add this command on the end.
        Dim ConcurTimeStamp_Param As SqlClient.SqlParameter
        ' The stamp parameter is added through SqlClient directly, so this cast requires the
        ' command to be a SqlCommand. Any other provider throws InvalidCastException here.
        ConcurTimeStamp_Param = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior stamp, so the parameter is output-only. An update sends the stamp
        ' held in memory for the WHERE comparison and receives the new one in the same parameter.
        If bIsInsert Then
            ConcurTimeStamp_Param.Direction = ParameterDirection.Output
        Else
            ConcurTimeStamp_Param.Direction = ParameterDirection.InputOutput
            ConcurTimeStamp_Param.Value = ConcurTimeStamp() 'Supply the old value.  If the value has changed at Db the Update statement Will Not be performed.
        End If
        ' ReturnId is an output on both paths. The insert fills it from SCOPE_IDENTITY(), and the
        ' update echoes WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ' Only called from SaveRecord
    ' Must include:
    ' 1. Originating Field Name
    ' 2. Error text
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' String.IsNullOrEmpty is enough after trimming in the setters: a code of "   " is stored
        ' as "" and fails here.
        If String.IsNullOrEmpty(PrinterCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.PrinterCode, "Code must be specified."))
        End If

        If String.IsNullOrEmpty(PrinterDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.PrinterDescription, "Description must be specified."))
        End If

        ' 0 counts as "not specified" for both foreign keys. For FacilityId the column default is
        ' -1, not 0.
        If Me.PrinterTypeId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.PrinterTypeId, "Type must be specified."))

        If Me.FacilityId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.FacilityId, "Facility must be specified."))

        ' The tray becomes required only when SpecifyPrintTray is set. With the flag off, an empty
        ' tray passes.
        If Me.SpecifyPrintTray AndAlso String.IsNullOrEmpty(PrinterTray) Then
            errors.Add(New ValidateRecordResult(FieldNames.PrinterTray, "Printer Tray must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Two database checks run on every local save: code uniqueness, and whether the concurrency
    ''' stamp is still current. Both add errors to the caller's list rather than returning.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PrinterCode() = PrinterCode
            ' Excluding the record's own ID lets it be re-saved with its existing code. Example:
            ' saving printer 7 with code "P1" counts only other rows with code "P1". A new record
            ' has ID 0, so every existing "P1" row counts.
            .Id("<>") = CInt(ID)
        End With
        ' The count runs through filter arguments that were cleared first, so a clash with a
        ' soft-deleted row is also counted, which is what the message asks the user to check.
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PrinterCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' FieldNames.ConcurTimeStamp is a non-empty constant, so the check always reaches the
    ''' database. It matches OldId with the stamp held in memory and delegates the query to the base
    ''' overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim filterArgs As New Printer.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id() = CInt(OldId)
                .ConcurTimeStamp() = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

#Region "Delete functions"

    ''' <summary>
    ''' Deletes one printer by key and returns a result instead of throwing. Web-service clients
    ''' delegate to the provider. Locally the sequence is: open the record, check blocking children,
    ''' delete the dependent children, run the delete command, audit, then broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) compares against a boxed Integer. A key passed as Integer 0 is refused; a zero
        ' of another numeric type is not equal and goes on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PrinterId has not been specified.")
        End If
        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSvc, ISystemArguments.ClientTypeIndex.GUIWithWebSvc
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleting, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.WebServiceFailed
                End If
                Return result
        End Select

        Try
            result = OpenRecord(value)
            ' A record that opens with a DeletedDate earlier than the server's current date, while
            ' EnforceDelete is off, is reported as deleted successfully with nothing else done.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            ' DeleteRecordOK is called with ignoreWarnings True regardless of this method's own
            ' argument. Only its errors, the blocking child counts, can stop the delete.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            ' Children are deleted before the parent's delete command runs. If a child delete
            ' fails, the parent is left untouched and the child's result is returned.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            Dim filterArgs As New Printer.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id() = CInt(value)
            End With
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using
            ' RecordIsDeleted is set and the audit written only after the delete command has run
            ' without an exception.
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Deleting, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' A SqlException whose Number matches this value is turned into the message from
            ' CreateForeignKeyConstraintErrorMessage. Any other failure gets the generic message
            ' below.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            ' The generic message wraps every other failure, such as a failed open or a failed
            ' child delete that threw, with the original exception attached.
            Return New MethodResult("Error Deleting 'Printer' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Collects one error line per blocking child table instead of stopping at the first. Example:
    ''' 2 label-printer defaults and 1 printing-station area give two lines, joined by vbCrLf, and a
    ''' Failed result.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Failed, so the early returns below pass on a failed status together
        ' with the collected messages.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSvc, ISystemArguments.ClientTypeIndex.GUIWithWebSvc
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select

        Dim sClassName As String = ClassNameAsWords

        Dim labelPrinterDefaultsRec As New LabelPrinterDefaults(mSysArgs, mDbTransaction)
        ' Each child count is taken with DateTime.Now as its date argument, the local machine
        ' clock rather than the server date used in DeleteRecord.
        Dim iLabelPrinterDefaultsCount As Integer = labelPrinterDefaultsRec.RecordCountByPrinterId(CInt(value), DateTime.Now)
        If iLabelPrinterDefaultsCount > 0 Then
            result.ErrorMessage &= sClassName & " is currently assigned to " & iLabelPrinterDefaultsCount & " " & labelPrinterDefaultsRec.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim printerPalletCardFormatMapRec As New PrinterPalletCardFormatMap(mSysArgs, mDbTransaction)
        Dim iPrinterPalletCardFormatMapCount As Integer = printerPalletCardFormatMapRec.RecordCountByPrinterId(CInt(value), DateTime.Now)
        If iPrinterPalletCardFormatMapCount > 0 Then
            result.ErrorMessage &= sClassName & " is currently assigned to " & iPrinterPalletCardFormatMapCount & " " & printerPalletCardFormatMapRec.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim printingStationAreaRec As New PrintingStationArea(mSysArgs, mDbTransaction)
        Dim iPrintingStationAreaCount As Integer = printingStationAreaRec.RecordCountByPrinterId(CInt(value), DateTime.Now)
        If iPrintingStationAreaCount > 0 Then
            result.ErrorMessage &= sClassName & " is currently assigned to " & iPrintingStationAreaCount & " " & printingStationAreaRec.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        ' Errors always win. Otherwise ignoreWarnings returns a fresh Success. Otherwise a warning
        ' returns the result still marked Failed. Only a result with neither errors nor warnings
        ' is switched to Success.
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
    ''' The base helper is handed a prototype Printer built from mSysArgs alone, without this
    ''' instance's mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New Printer(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments, so the constructor's default deleted-date condition is the
    ''' only filter. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New Printer.FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes the two child types that DeleteRecordOK does not check (pallet print jobs and user
    ''' pallet-card printers). Each child object inherits this instance's EnforceDelete. The first
    ''' failure is returned, and any exception becomes a failed result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim transPalletPrintJobRec As New TransPalletPrintJob(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}
            Dim result As IMethodResult = transPalletPrintJobRec.DeleteRecordsByPrinterId(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            Dim userPalletCardPrinterRec As New UserPalletCardPrinter(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}
            Dim result1 As IMethodResult = userPalletCardPrinterRec.DeleteRecordsByPrinterId(CInt(value), broadCastEvents, ignoreWarnings)
            If result1.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result1
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Printer", ex)
        End Try
    End Function

#End Region '"Delete functions"

#Region "Overloaded delete functions"

    ''' <summary>
    ''' Only when EnforceDelete is set is ClearFilterParameters called on the new arguments.
    ''' Otherwise they keep what the constructor set up, including the default deleted-date
    ''' parameter, before the parent key is added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New Printer.FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function


    ''' <summary>
    ''' Deletes the printers that reference a printer type, as a parent type's delete would call it.
    ''' DeleteRecordsByFacilityId does the same for a facility.
    ''' </summary>
    Public Function DeleteRecordsByPrinterTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As Printer.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PrinterTypeId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As Printer.FilterArguments = GetDeleteFilterArguments()
        filterArgs.FacilityId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region '"Overloaded delete functions"

#Region "ReActivate Functions"

    ''' <summary>
    ''' Reactivates a soft-deleted printer through a separate instance, so this object's own record
    ''' is untouched. Failure to open or save raises InvalidOperationException, and child records
    ''' are reactivated only after the parent save succeeds.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' FieldNames.DeletedDate is a non-empty constant, so execution always continues past this
        ' guard.
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If
        Dim thisRecord As New Printer(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = thisRecord.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ' The cutoff is one minute before the parent's deletion. Example: deleted at 10:30:00
        ' gives 10:29:00. That value is passed to each child list, so children deleted in the same
        ' operation, a few seconds apart, are still found.
        Dim originalDeletedDate As DateTime = thisRecord.DeletedDate.AddMinutes(-1) 'take away a minute to ensure any 'lesser' child records are skipped.
        ' Assigning EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter
        ' before the save.
        thisRecord.DeletedDate = Constants.EmptyDateValue
        result = thisRecord.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Covers all five child types named in this class, including the three that block deletion,
    ''' and calls ReActivateRecord on each child the list returns. Any exception from a child stops
    ''' the remaining ones.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
        'ReActivate all child records which were deleted 'at the same time' as the parent.
        Dim rec As New LabelPrinterDefaults(mSysArgs, mDbTransaction)
        Dim recs As List(Of LabelPrinterDefaults) = rec.ListAsLabelPrinterDefaultssByPrinterId(CInt(value), originalDeletedDate)
        For Each loopRec In recs
            loopRec.ReActivateRecord(loopRec.ID)
        Next 'loopRec
        Dim rec1 As New PrinterPalletCardFormatMap(mSysArgs, mDbTransaction)
        Dim recs1 As List(Of PrinterPalletCardFormatMap) = rec1.ListAsPrinterPalletCardFormatMapsByPrinterId(CInt(value), originalDeletedDate)
        For Each loopRec In recs1
            loopRec.ReActivateRecord(loopRec.ID)
        Next 'loopRec
        Dim rec2 As New PrintingStationArea(mSysArgs, mDbTransaction)
        Dim recs2 As List(Of PrintingStationArea) = rec2.ListAsPrintingStationAreasByPrinterId(CInt(value), originalDeletedDate)
        For Each loopRec In recs2
            loopRec.ReActivateRecord(loopRec.ID)
        Next 'loopRec
        Dim rec3 As New TransPalletPrintJob(mSysArgs, mDbTransaction)
        Dim recs3 As List(Of TransPalletPrintJob) = rec3.ListAsTransPalletPrintJobsByPrinterId(CInt(value), originalDeletedDate)
        For Each loopRec In recs3
            loopRec.ReActivateRecord(loopRec.ID)
        Next 'loopRec
        Dim rec4 As New UserPalletCardPrinter(mSysArgs, mDbTransaction)
        Dim recs4 As List(Of UserPalletCardPrinter) = rec4.ListAsUserPalletCardPrintersByPrinterId(CInt(value), originalDeletedDate)
        For Each loopRec In recs4
            loopRec.ReActivateRecord(loopRec.ID)
        Next 'loopRec
    End Sub
#End Region

#Region "Linq Statements by filter - with deleted records flag."


    ''' <summary>
    ''' Runs the full-column select with the caller's filter and no ORDER BY. Each result row is
    ''' loaded into its own Printer through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of Printer)
        Dim recList As New List(Of Printer)

        Dim sSql As String = "SELECT  PrinterId, PrinterCode, PrinterDescription, NetworkShare, DeletedDate, CreatedDateTime, ConcurTimeStamp, SpecifyPrintTray, PrinterTray, PrinterTrayKind, IsCloudPrinter, CloudPrinterId, PrinterTypeId, EvdaniaId, IpAddress, Port, FacilityId FROM [dbo].[Printer]"
        Dim sOrderBySQL As String = String.Empty
        Dim dt As DataTable

        ' CreateCommand combines the base SELECT, the filter and the empty ORDER BY. The Using
        ' block disposes the command once the DataTable has been filled.
        Using myCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySQL)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        Dim rec As Printer
        For Each datRow As DataRow In dt.Rows
            rec = New Printer(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(datRow)
            recList.Add(rec)
        Next
        Return recList
    End Function

    ''' <summary>
    ''' The new FilterArguments carries the default deleted-date condition, so this list is not a
    ''' raw dump of the table.
    ''' </summary>
    Public Function Printers() As IQueryable(Of Printer)
        Return Me.Printers(New Printer.FilterArguments) 'nb displays all records not deleted regardless of date
    End Function

    ''' <summary>
    ''' Private worker for the public Printers overloads. It has the same select and loading loop as
    ''' ListByFilterArguments but returns IQueryable.
    ''' </summary>
    Private Function Printers(ByVal filterArgs As IFilterArguments) As IQueryable(Of Printer)
        Dim recList As New List(Of Printer)

        Dim sSql As String = "SELECT  PrinterId, PrinterCode, PrinterDescription, NetworkShare, DeletedDate, CreatedDateTime, ConcurTimeStamp, SpecifyPrintTray, PrinterTray, PrinterTrayKind, IsCloudPrinter, CloudPrinterId, PrinterTypeId, EvdaniaId, IpAddress, Port, FacilityId FROM [dbo].[Printer]"
        Dim sOrderBySQL As String = String.Empty
        Dim dt As DataTable

        Using myCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySQL)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        Dim rec As Printer
        For Each datRow As DataRow In dt.Rows
            rec = New Printer(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(datRow)
            recList.Add(rec)
        Next
        ' The rows are already fetched and loaded into objects. AsQueryable over the array runs
        ' any later LINQ in memory, not as SQL.
        Return recList.ToArray.AsQueryable

    End Function

#End Region

#Region "List of Data Functions by filter - with deleted records flag."

    ''' <summary>
    ''' The parameterless form passes fresh FilterArguments, so the default deleted-date condition
    ''' applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New Printer.FilterArguments) 'nb displays all records not deleted regardless of date
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable 'nb generic

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSvc, ISystemArguments.ClientTypeIndex.GUIWithWebSvc
                ' Web-service clients get the provider's table. The local SQL below never runs for
                ' them.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim sSelect As String
        Dim sSelectOrder As String
        Dim sFromWhere As String

        ' An empty OptionalStringArgument is the only supported variant. Any other value throws
        ' NotImplementedException instead of guessing a query.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelect = LIST_SQL
                sSelectOrder = LIST_SQL_ORDER_BY
                sFromWhere = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text comes from the filter's parameter list. CreateCommand then assembles the
        ' select, the where, the order and the extra FROM text into one command.
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Using myCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sSelectOrder, sFromWhere)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New Printer.FilterArguments)
    End Function
    ''' <summary>
    ''' Returns ID and Code columns ordered by code ascending for drop-downs. Only the empty
    ''' OptionalStringArgument is supported, and the filter's WHERE text is added by the base
    ''' overload.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSelect As String
        Dim sSelectOrder As String
        Dim sFromWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sFromWhere = ""
                sSelectOrder = ""
                ' Columns are qualified with TABLE_NAME, so the aliases ID and Code stay
                ' unambiguous if the base overload adds joins through sFromWhere.
                sSelect = "SELECT  " & TABLE_NAME & "." & FieldNames.PrinterId & " As [ID], " & TABLE_NAME & "." & FieldNames.PrinterCode & " AS [Code] FROM " & TABLE_NAME
                sSelectOrder = " ORDER BY [dbo].[Printer].PrinterCode ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sSelectOrder, sFromWhere)
    End Function

    ''' <summary>
    ''' Tests uniqueness of PrinterCode within an in-memory table. GetMappedFieldNames converts the
    ''' column name to whatever name the table uses before the comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim sFields() As String = {FieldNames.PrinterCode}
        sFields = Me.GetMappedFieldNames(sFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, sFields)
    End Function


    ''' <summary>
    ''' Delegates with an empty ORDER BY, so row order is left to the database.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim OrderBySql As String = String.Empty
        Return FetchList(filterArgs, OrderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object 'nb generic
        ' A Nothing filter is replaced by fresh FilterArguments, which brings in the default
        ' deleted-date condition.
        If filterArgs Is Nothing Then
            filterArgs = New Printer.FilterArguments
        End If
        Dim sSelect As String
        Dim sFromWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sFromWhere = ""
                ' The INNER JOINs drop any printer whose PrinterTypeId or FacilityId has no
                ' matching row. The Facility code column is included only when the user registry
                ' flag OverridePrinterPalletCardMaps is set, while dbo.Facility.FacilityId is
                ' always returned.
                sSelect = "SELECT [dbo].[Printer].PrinterId AS [ID]" & _
                ", [dbo].[Printer].PrinterCode AS [Code]" & _
                ", [dbo].[Printer].PrinterDescription AS [Description]" & _
                ", [dbo].[Printer].NetworkShare AS [Network Share]" & _
                ", [dbo].[Printer].DeletedDate AS [Deleted Date]" & _
                ", [dbo].[Printer].ConcurTimeStamp AS [Concur Time Stamp]" & _
                ", [dbo].[Printer].SpecifyPrintTray AS [Specify Print Tray]" & _
                ", [dbo].[Printer].PrinterTray AS [Tray]" & _
                ", [dbo].[Printer].PrinterTrayKind AS [Tray Kind]" & _
                ", [dbo].[Printer].IsCloudPrinter AS [Is Cloud]" & _
                ", [dbo].[Printer].CloudPrinterId AS [Cloud]" & _
                ", dbo.PrinterType.PrinterTypeId" & _
                ", dbo.PrinterType.PrinterTypeDescription AS [Type]" & _
                ", [dbo].[Printer].EvdaniaId AS [Evdania]" & _
                ", [dbo].[Printer].IpAddress AS [Ip Address]" & _
                ", [dbo].[Printer].Port AS [Port]" & _
                ", dbo.Facility.FacilityId" & If(Registry.UserReg(mSysArgs).OverridePrinterPalletCardMaps, ", dbo.Facility.FacilityCode AS [Facility]", String.Empty) & _
                " FROM [dbo].[Printer] " & _
                " INNER JOIN dbo.PrinterType ON [dbo].[Printer].[PrinterTypeId] = dbo.PrinterType.[PrinterTypeId]" & _
                " INNER JOIN dbo.Facility ON [dbo].[Printer].[FacilityId] = dbo.Facility.[FacilityId]"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' FetchList's base overload receives the caller's orderBySql unchanged, which is empty
        ' when the single-argument form is used.
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sFromWhere)

    End Function

    ''' <summary>
    ''' Local clients have no named data sets here. Any fetchName throws NotImplementedException
    ''' naming the class, while web-service clients pass it to the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSvc, ISystemArguments.ClientTypeIndex.GUIWithWebSvc
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally, no method names are supported. Every call returns False with an explanation in
    ''' errmsg instead of throwing. The DataSet overload below behaves the same way.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSvc, ISystemArguments.ClientTypeIndex.GUIWithWebSvc
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSvc, ISystemArguments.ClientTypeIndex.GUIWithWebSvc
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

#Region "List by filter as generic strongly typed.  with deleted records flag."

    ''' <summary>
    ''' Passes Nothing as the filter, unlike Printers() and ListAsDataTable(), which pass a new
    ''' FilterArguments carrying the default deleted-date condition.
    ''' </summary>
    Public Function ListAsPrinters() As List(Of Printer)
        Return ListAsPrinters(Nothing)
    End Function

    Private Function ListAsPrinters(ByVal filterArgs As IFilterArguments) As List(Of Printer)
        Dim recList As New List(Of Printer)

        Dim sSql As String = "SELECT  PrinterId, PrinterCode, PrinterDescription, NetworkShare, DeletedDate, CreatedDateTime, ConcurTimeStamp, SpecifyPrintTray, PrinterTray, PrinterTrayKind, IsCloudPrinter, CloudPrinterId, PrinterTypeId, EvdaniaId, IpAddress, Port, FacilityId FROM [dbo].[Printer]"
        Dim sOrderBySQL As String = String.Empty
        Dim dt As DataTable

        Using myCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySQL)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        Dim rec As Printer
        For Each datRow As DataRow In dt.Rows
            rec = New Printer(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(datRow)
            recList.Add(rec)
        Next
        Return recList

    End Function

    ''' <summary>
    ''' Loads only the requested properties through the base FetchListWithProperties. Columns that
    ''' were not fetched keep the defaults of each new instance's row.
    ''' </summary>
    Public Function ListAsPrintersWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of Printer)
        'Returns a list, only populated with the selected columns.
        Dim recList As New List(Of Printer)
        Dim dt As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim rec As Printer
        For Each datRow As DataRow In dt.Rows
            rec = New Printer(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(datRow)
            recList.Add(rec)
        Next
        Return recList

    End Function

#End Region

#Region "Linq Statements by date - with deleted records flag."


    ''' <summary>
    ''' Returns printers whose DeletedDate is at or after the given value. A constructor-made filter
    ''' is extended with a "&gt;=" condition rather than cleared. Example: passing today's midnight
    ''' keeps rows deleted today and rows carrying a later DeletedDate.
    ''' </summary>
    Public Function PrintersByDeletedDate(ByVal value As DateTime) As IQueryable(Of Printer)
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.Printers(filterArgs)

    End Function

#End Region

#Region "List of Data Functions by date - with deleted records flag."

    ''' <summary>
    ''' The same "&gt;=" deleted-date filter as PrintersByDeletedDate, returned as the list
    ''' DataTable built by ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable 'nb DateTime could be DateTime with time 
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsDataTable(filterArgs)

    End Function

#End Region

#Region "List by filter as generic strongly typed. by date - with deleted records flag."

    Public Function ListAsPrintersByDeletedDate(ByVal value As DateTime) As List(Of Printer)
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsPrinters(filterArgs)
    End Function

#End Region


#Region "Drop Down List Populate - with deleted records flag."

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable 'DateTime could be at midnight if using as a filter.
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "Linq Statements by Parent/Child/Segment - with deleted records flag."


    ''' <summary>
    ''' Combines the parent key with a DeletedDate "&gt;=" cutoff. The same pairing is repeated in
    ''' the other ByPrinterTypeId and ByFacilityId list, table, combo and count methods below.
    ''' </summary>
    Public Function PrintersByPrinterTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of Printer)
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PrinterTypeId() = value
        End With
        Return Me.Printers(filterArgs)
    End Function


    Public Function PrintersByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of Printer)
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId() = value
        End With
        Return Me.Printers(filterArgs)
    End Function


#End Region

#Region "List of Data Functions by Parent/Child/Segment - with deleted records flag."

    ''' <summary>
    ''' The parent-key DataTable variants go through ListAsDataTable, so web-service clients are
    ''' served by the provider and other OptionalStringArgument values throw.
    ''' </summary>
    Public Function ListAsDataTableByPrinterTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PrinterTypeId() = value
        End With
        Return Me.ListAsDataTable(filterArgs)

    End Function


    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId() = value
        End With
        Return Me.ListAsDataTable(filterArgs)

    End Function


#End Region

#Region "List by filter as generic strongly typed. by Parent/Child/Segment - with deleted records flag."

    Public Function ListAsPrintersByPrinterTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Printer)
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PrinterTypeId() = value
        End With
        Return Me.ListAsPrinters(filterArgs)
    End Function


    Public Function ListAsPrintersByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Printer)
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId() = value
        End With
        Return Me.ListAsPrinters(filterArgs)
    End Function


#End Region


#Region "Drop Down List Populate by Parent control - with deleted records flag."


    ''' <summary>
    ''' Fills a drop-down with the printers of one type, using the Code column and code ordering
    ''' from FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByPrinterTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PrinterTypeId() = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function


    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId() = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function


#End Region

#Region "Record Count by filter - with deleted records flag."

    ''' <summary>
    ''' Counts rows with DeletedDate at or after the given value through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.RecordCount(filterArgs)

    End Function

    ''' <summary>
    ''' Counts the printers of one type at or after the deleted-date cutoff. Because the cutoff is
    ''' applied, the count depends on the date passed, despite the note below.
    ''' </summary>
    Public Function RecordCountByPrinterTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        'Record count by Parent Id - deleted not deleted whatever.
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PrinterTypeId() = value
        End With
        Return Me.RecordCount(filterArgs)

    End Function

    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        'Record count by Parent Id - deleted not deleted whatever.
        Dim filterArgs As New Printer.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId() = value
        End With
        Return Me.RecordCount(filterArgs)

    End Function

#End Region

    ''' <summary>
    ''' The constructors only forward to the base class, which is expected to call NewCommon.
    ''' Instances meant to touch the database need sysArgs, since the data access here reads
    ''' mSysArgs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the class name used in messages and turns on deleted-date handling in the base class,
    ''' after the base set-up has run.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#Region "Overrides"

    ''' <summary>
    ''' OpenRecordSelect lists the same seventeen columns as the list queries, so rows loaded by
    ''' either path fill the same fields.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' RecordData converts the row to and from a dictionary, as used when the object is passed
    ''' across the provider boundary.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A record that has never been initialised gets a row from NewData first, so the
            ' incoming values have somewhere to go.
            If mDataRow Is Nothing Then
                NewData()
            End If

            Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the loaded key, so a later UPDATE targets that row. A key of 0
            ' sets mbIsNew, so saving inserts instead.
            OldId = ID
            'set zalbeRex properties
            mbIsNew = (CInt(mDataRow.Item(FieldNames.PrinterId)) = 0)

            ' RecordIsDeleted is derived from the incoming DeletedDate, matching the rule in the
            ' DeletedDate setter.
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue

        End Set
    End Property

#End Region


    ''' <summary>
    ''' Defines the in-memory schema that CreateDataRow, InitDataRow and the property getters depend
    ''' on. Each column's type must match the CType in its getter, or reads will throw.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        'Add the columns to the table.
        mDataTable = New DataTable
        With mDataTable
            Dim myNewColumn As DataColumn
            myNewColumn = New DataColumn(FieldNames.PrinterId, GetType(Integer)) : myNewColumn.DefaultValue = 0 : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.PrinterCode, GetType(String)) : myNewColumn.DefaultValue = "" : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.PrinterDescription, GetType(String)) : myNewColumn.DefaultValue = "" : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.NetworkShare, GetType(String)) : myNewColumn.DefaultValue = "" : .Columns.Add(myNewColumn)
            ' DeletedDate defaults to the "not deleted" marker. CreatedDateTime has no default,
            ' which is why its getter guards against DBNull and AddNew fills it.
            myNewColumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) : myNewColumn.DefaultValue = Constants.EmptyDateValue : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)) : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) : myNewColumn.DefaultValue = Nothing : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.SpecifyPrintTray, GetType(Boolean)) : myNewColumn.DefaultValue = False : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.PrinterTray, GetType(String)) : myNewColumn.DefaultValue = "" : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.PrinterTrayKind, GetType(Integer)) : myNewColumn.DefaultValue = 0 : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.IsCloudPrinter, GetType(Boolean)) : myNewColumn.DefaultValue = False : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.CloudPrinterId, GetType(Integer)) : myNewColumn.DefaultValue = 0 : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.PrinterTypeId, GetType(Integer)) : myNewColumn.DefaultValue = 0 : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.EvdaniaId, GetType(String)) : myNewColumn.DefaultValue = "" : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.IpAddress, GetType(String)) : myNewColumn.DefaultValue = "" : .Columns.Add(myNewColumn)
            myNewColumn = New DataColumn(FieldNames.Port, GetType(Integer)) : myNewColumn.DefaultValue = 0 : .Columns.Add(myNewColumn)
            ' FacilityId defaults to -1, the value the Facility property treats as "no facility",
            ' while the other integer columns default to 0.
            myNewColumn = New DataColumn(FieldNames.FacilityId, GetType(Integer)) : myNewColumn.DefaultValue = -1 : .Columns.Add(myNewColumn)
        End With
    End Sub


#Region " Filter Arguments "
    ''' <summary>
    ''' Encapsulates the filters to be applied.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments


        ''' <summary>
        ''' Each filter property's setter records a condition on TABLE_NAME plus column, with the
        ''' given operator, "=" by default. The getter reads the stored value back or returns the
        ''' stated default. Example: Id("&lt;&gt;") = 7 records PrinterId &lt;&gt; 7.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PrinterId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PrinterId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The string filters send their values as DbType.AnsiString, a non-Unicode parameter type.
        ''' </summary>
        Public Overloads Property PrinterCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PrinterCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PrinterCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PrinterDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PrinterDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PrinterDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property NetworkShare(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.NetworkShare, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.NetworkShare, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' An unset date filter reads back as Nothing, which is DateTime.MinValue.
        ''' </summary>
        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to pair on DeletedDate in one call through the base SetDateRange.
        ''' </summary>
        Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' The concurrency stamp is compared as DbType.Binary, as IsTimeStampCurrent does with the
        ''' stamp held in memory.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Overloads Property SpecifyPrintTray(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.SpecifyPrintTray, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.SpecifyPrintTray, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PrinterTray(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PrinterTray, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PrinterTray, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PrinterTrayKind(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PrinterTrayKind, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PrinterTrayKind, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property IsCloudPrinter(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.IsCloudPrinter, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.IsCloudPrinter, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Overloads Property CloudPrinterId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CloudPrinterId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CloudPrinterId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PrinterTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PrinterTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PrinterTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property EvdaniaId(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.EvdaniaId, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.EvdaniaId, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property IpAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.IpAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.IpAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property Port(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Port, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Port, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments adds the base default deleted-date parameter for this table.
        ''' Code here calls ClearFilterParameters before key and code lookups, and skips that call
        ''' when adding DeletedDate("&gt;=") conditions.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

#Region " Audit Field Names "
    ''' <summary>
    ''' Column-name constants shared by the SQL builders, the filters, the DataTable schema and the
    ''' audit. Renaming a column means changing it here and in the literal SQL strings of this
    ''' class, which do not use these constants.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Id and PrinterId are the same column. Id is an alias for code that expects a generic key
        ''' name.
        ''' </summary>
        Public Const Id As String = "PrinterId"
        Public Const PrinterId As String = "PrinterId"
        Public Const PrinterCode As String = "PrinterCode"
        Public Const PrinterDescription As String = "PrinterDescription"
        Public Const NetworkShare As String = "NetworkShare"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const SpecifyPrintTray As String = "SpecifyPrintTray"
        Public Const PrinterTray As String = "PrinterTray"
        Public Const PrinterTrayKind As String = "PrinterTrayKind"
        Public Const IsCloudPrinter As String = "IsCloudPrinter"
        Public Const CloudPrinterId As String = "CloudPrinterId"
        Public Const PrinterTypeId As String = "PrinterTypeId"
        Public Const EvdaniaId As String = "EvdaniaId"
        Public Const IpAddress As String = "IpAddress"
        Public Const Port As String = "Port"
        Public Const FacilityId As String = "FacilityId"
        ''' <summary>
        ''' The hard-coded column list must keep matching the DataTable schema and the select
        ''' strings in the list methods.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PrinterId, PrinterCode, PrinterDescription, NetworkShare, DeletedDate, CreatedDateTime, ConcurTimeStamp, SpecifyPrintTray, PrinterTray, PrinterTrayKind, IsCloudPrinter, CloudPrinterId, PrinterTypeId, EvdaniaId, IpAddress, Port, FacilityId FROM [dbo].[Printer]"


        ''' <summary>
        ''' The order of this array is the column order used by InitDataRow and returned by
        ''' GetFieldNames. Each of the seventeen columns appears once.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.PrinterId, PrinterCode, FieldNames.PrinterDescription, NetworkShare, DeletedDate, CreatedDateTime, ConcurTimeStamp, SpecifyPrintTray, PrinterTray, PrinterTrayKind, IsCloudPrinter, CloudPrinterId, PrinterTypeId, EvdaniaId, IpAddress, FieldNames.Port, FacilityId}
        End Function

    End Class

#End Region

End Class
