' Maps one row of the printing station area table to a business object and back, for clients that
' talk to SQL Server directly. Reads go through OpenRecord or the list and fetch methods, which
' build FilterArguments and SQL text and load each row into mDataRow; property setters write
' straight into that row, and the related station, printer, display mode and tile size objects are
' opened lazily from the key columns. SaveRecord validates, then runs the INSERT or UPDATE built
' by SaveRecordDbCommandCreate and copies the returned key and timestamp back into the row.
' DeleteRecord checks child counts in DeleteRecordOK, removes job links in DeleteChildren and then
' runs the base delete command, while ReActivateRecord clears DeletedDate and reactivates children
' deleted from shortly before the parent. The nested FieldNames and FilterArguments classes supply
' the column names and typed filters that all of these share.
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Data.SqlClient
Imports System.Data.OleDb
#Region "PrintingStationArea"

''' <summary>
''' One printing station area, held in a single DataRow. Records are soft-deleted through
''' DeletedDate, names must be unique per grader, and updates use ConcurTimeStamp for optimistic
''' concurrency. Mobile and web clients send saves, deletes, lists and generic operations through
''' DalvaVanProvider, and none of the SQL in this class runs for them.
''' </summary>
<DataContract()>
Public Class PrintingStationArea
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Column that holds the area name. It serves as FindMember and DisplayMember, as the field the
    ''' duplicate-name validation error is attached to, and as the value GetPropertysFieldName
    ''' returns for the PrintingStationAreaName property. FieldNames.PrintingStationAreaName holds
    ''' the same text and is used by the SQL builders, so the two must stay equal.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PrintingStationAreaName"
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon, so it becomes the subject of the messages built
    ''' in DeleteRecordOK, for example "Printing Station Area is currently assigned to 3 ...
    ''' record(s), cannot delete".
    ''' </summary>
    Public Const ClassNameToText As String = "Printing Station Area"
    ''' <summary>
    ''' Cached related records for the lazy read-only properties below. Each is created on first
    ''' read, shares mSysArgs and mDbTransaction, and is reloaded only when its ID no longer matches
    ''' the foreign key column. Changing a key through its setter therefore leaves the cache alone
    ''' until the next read of the related property.
    ''' </summary>
    Private _pringtingStation As PrintingStation
    Private _printingAreaDisplayMode As PrintingAreaDisplayMode
    Private _printer As Printer
    Private _secondaryPrinter As Printer
    Private _tileSize As PrintingAreaTileSize
    Private _printingAreaCustomDisplayMode As PrintingAreaCustomDisplayMode
    Public SkipDbUniquesness As Boolean 'do not perform the uniqueness check when import the legacy data which users may already enter the duplicates in the current system.

    ''' <summary>
    ''' Schema-qualified table name. It is the table argument of every filter set through the nested
    ''' FilterArguments and of the FilterParameter objects built in the shared and counting queries
    ''' below.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PrintingStationArea]"

    ''' <summary>
    ''' Gives base-class code this class's nested FilterArguments, whose constructor adds the
    ''' default DeletedDate parameter, in place of a generic filter object.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property of this class, as found through reflection, into its column name. Only
    ''' the listed properties are accepted; any other member, such as PringtingStation or Packs,
    ''' raises NotSupportedException with the property name in the message. The ID property maps to
    ''' the primary-key column, and a property called PrintingStationAreaName matches the
    ''' DISPLAY_FIELDNAME case and returns that same name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "ID"
                Return FieldNames.PrintingStationAreaId
            Case "PringtingStationId"
                Return FieldNames.PringtingStationId
            Case "BackColour"
                Return FieldNames.BackColour
            Case "RowIndex"
                Return FieldNames.RowIndex
            Case "ColumnIndex"
                Return FieldNames.ColumnIndex
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "PrintingAreaDisplayModeId"
                Return FieldNames.PrintingAreaDisplayModeId
            Case "PrinterId"
                Return FieldNames.PrinterId
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "SecondaryPrinterId"
                Return FieldNames.SecondaryPrinterId
            Case "FirstQuantity"
                Return FieldNames.FirstQuantity
            Case "SecondQuantity"
                Return FieldNames.SecondQuantity
            Case "ListenOnComPort"
                Return FieldNames.ListenOnComPort
            Case "TileSizeId"
                Return FieldNames.TileSizeId
            Case "OutletNumber"
                Return FieldNames.OutletNumber
            Case "PrintingAreaCustomDisplayModeId"
                Return FieldNames.PrintingAreaCustomDisplayModeId
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

#Region "Generated Constants"

#Region "Load/Save"
    ''' <summary>
    ''' Text added against the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent reports that the stored row no longer matches the timestamp this object
    ''' holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Base select for ListAsDataTable: only the key and the name, the name aliased with spaces.
    ''' ListAsDataTable passes it to CreateCommand together with the WHERE text from
    ''' CreateWhereFromArrayList and LIST_SQL_ORDER_BY, so results come back sorted by name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PrintingStationAreaId, PrintingStationAreaName As [Printing Station Area Name] FROM [dbo].[PrintingStationArea]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PrintingStationAreaName"
#End Region

#End Region

#Region "All Base Class Functions"
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Returns UniqueDescription, so anything that formats the object as text shows the area name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Built from PrintingStationAreaName alone. Names assigned through the property setter are
    ''' trimmed, so a description produced after such an assignment carries no leading or trailing
    ''' spaces.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.PrintingStationAreaName)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember point at the name column while ValueMember and
    ''' PrimaryKeyFieldName point at the id column, so a bound list shows names and hands back ids.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PrintingStationAreaId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PrintingStationAreaId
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
#End Region

#Region "Properties"

    ''' <summary>
    ''' Reads DBNull as 0, and 0 is how the class marks an unsaved record: OpenRecord refuses it and
    ''' the RecordData setter sets mbIsNew from it. Assigning Nothing or DBNull writes DBNull, which
    ''' then reads back as 0 again.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.PrintingStationAreaId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.PrintingStationAreaId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.PrintingStationAreaId) = DBNull.Value
            Else
                mDataRow(FieldNames.PrintingStationAreaId) = Value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Pringting Station"),
    RadPropertyKey(TABLE_NAME, FieldNames.PringtingStationId),
    Required(ErrorMessage:="Pringting Station is required"),
    UIHint("DDLPrintingStations"), RadListFilterAttribute(True, 0)> _
    Public Property PringtingStationId() As Integer
        Get
            ' Returns the raw column. mDataTableInit gives it -1 by default, and the
            ' PringtingStation property answers -1 with AddNew on its cached object rather than
            ' with OpenRecord.
            Return mDataRow(FieldNames.PringtingStationId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PringtingStationId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily opens the station named by PringtingStationId. Example: with key 5, the first read
    ''' creates the object and gives it a blank row through AddNew; its ID is then compared with 5
    ''' and, when different, OpenRecord(5) runs. Later reads with the key still 5 return the cached
    ''' object without a query. If the open fails, the cache is cleared before the
    ''' ApplicationException, so the next read starts again from a new object.
    ''' PrintingStationAreaUniqueByGrader reads GraderId through this property.
    ''' </summary>
    Public ReadOnly Property PringtingStation() As PrintingStation
        Get
            If _pringtingStation Is Nothing Then
                _pringtingStation = New PrintingStation(mSysArgs, mDbTransaction)
                _pringtingStation.AddNew()
            End If
            With _pringtingStation
                If CInt(.ID) <> Me.PringtingStationId Then
                    If Me.PringtingStationId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(Me.PringtingStationId)
                        If myResult.Result <> MethodResultStatus.Successful Then
                            _pringtingStation = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pringtingStation
        End Get
    End Property

    <System.ComponentModel.DisplayName("Back Colour"),
    RadPropertyKey(TABLE_NAME, FieldNames.BackColour),
    Required(ErrorMessage:="Back Colour is required")> _
    Public Property BackColour() As Integer
        Get
            Return mDataRow(FieldNames.BackColour)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.BackColour) = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Row Index"),
    RadPropertyKey(TABLE_NAME, FieldNames.RowIndex),
    Required(ErrorMessage:="Row Index is required")> _
    Public Property RowIndex() As Integer
        Get
            Return mDataRow(FieldNames.RowIndex)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.RowIndex) = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Column Index"),
    RadPropertyKey(TABLE_NAME, FieldNames.ColumnIndex),
    Required(ErrorMessage:="Column Index is required")> _
    Public Property ColumnIndex() As Integer
        Get
            Return mDataRow(FieldNames.ColumnIndex)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ColumnIndex) = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' Returned directly from the row. AddNew and the column default both set it to
            ' EmptyDateValue, which is the value that marks a live record here.
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' Nothing, the default Date, is normalised to EmptyDateValue before storage, so
            ' assigning Nothing reactivates the record exactly as assigning EmptyDateValue does;
            ' any other date marks it deleted. RecordIsDeleted is kept in step in this setter, and
            ' ReActivateRecord relies on that when it writes EmptyDateValue.
            If Value = Nothing Then
                Value = EmptyDateValue
            End If
            If Value = EmptyDateValue Then
                RecordIsDeleted = False
            Else
                RecordIsDeleted = True
            End If
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull reads as Nothing, the default Date. The column has no DataTable default;
            ' AddNew stamps the local DateTime.Now, and the INSERT built by CreateInsertDbCommand
            ' does not list this column, so that stamp is not what the insert writes.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
    UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' DBNull becomes Nothing, which is what a record from AddNew holds until its first
            ' save. SaveRecord then overwrites the row value with the timestamp the INSERT or
            ' UPDATE batch selects back, and the next UPDATE sends that value for its WHERE
            ' comparison.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' Indicates the state of the printing of the boxes
    ''' </summary>
    <System.ComponentModel.DisplayName("Printing Area Display Mode"),
    RadPropertyKey(TABLE_NAME, FieldNames.PrintingAreaDisplayModeId),
    Required(ErrorMessage:="Printing Area Display Mode is required"),
    UIHint("DDLPrintingAreaDisplayModes"), RadListFilterAttribute(True, 0)> _
    Public Property PrintingAreaDisplayModeId() As Integer
        Get
            Return mDataRow(FieldNames.PrintingAreaDisplayModeId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PrintingAreaDisplayModeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as PringtingStation. This key column defaults to 0, not -1, so on a fresh
    ''' record the -1 branch does not apply and OpenRecord(0) is attempted whenever the cached
    ''' object's ID differs from 0.
    ''' </summary>
    Public ReadOnly Property PrintingAreaDisplayMode() As PrintingAreaDisplayMode
        Get
            If _printingAreaDisplayMode Is Nothing Then
                _printingAreaDisplayMode = New PrintingAreaDisplayMode(mSysArgs, mDbTransaction)
                _printingAreaDisplayMode.AddNew()
            End If
            With _printingAreaDisplayMode
                If CInt(.ID) <> Me.PrintingAreaDisplayModeId Then
                    If Me.PrintingAreaDisplayModeId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(Me.PrintingAreaDisplayModeId)
                        If myResult.Result <> MethodResultStatus.Successful Then
                            _printingAreaDisplayMode = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _printingAreaDisplayMode
        End Get
    End Property

    <System.ComponentModel.DisplayName("Printer"),
    RadPropertyKey(TABLE_NAME, FieldNames.PrinterId),
    Required(ErrorMessage:="Printer is required"),
    UIHint("DDLPrinters"), RadListFilterAttribute(True, 0)> _
    Public Property PrinterId() As Integer
        Get
            Return mDataRow(FieldNames.PrinterId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PrinterId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern. PrinterId defaults to -1, so a fresh record yields a blank Printer from
    ''' AddNew instead of a lookup.
    ''' </summary>
    Public ReadOnly Property Printer() As Printer
        Get
            If _printer Is Nothing Then
                _printer = New Printer(mSysArgs, mDbTransaction)
                _printer.AddNew()
            End If
            With _printer
                If CInt(.ID) <> Me.PrinterId Then
                    If Me.PrinterId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(Me.PrinterId)
                        If myResult.Result <> MethodResultStatus.Successful Then
                            _printer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _printer
        End Get
    End Property

    <System.ComponentModel.DisplayName("Name"),
    RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
    StringLength(20),
    Required(ErrorMessage:="Name is required")> _
    Public Property PrintingStationAreaName() As String
        Get
            ' Read as stored. Values loaded from the database are not trimmed; only values
            ' assigned through the setter are.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Trim removes leading and trailing spaces, so " North " is stored as "North" and is
            ' then compared as "North" by the uniqueness check. The StringLength(20) attribute is
            ' metadata; this setter itself applies no length limit.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Secondary Printer"),
    RadPropertyKey(TABLE_NAME, FieldNames.SecondaryPrinterId),
    Required(ErrorMessage:="Secondary Printer is required"),
    UIHint("DDLPrinters")> _
    Public Property SecondaryPrinterId() As Integer
        Get
            Return mDataRow(FieldNames.SecondaryPrinterId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.SecondaryPrinterId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept in a separate cache from Printer, so the two objects can be open on different records
    ''' even when read in turn. SecondaryPrinterId defaults to -1 like PrinterId.
    ''' </summary>
    Public ReadOnly Property SecondaryPrinter() As Printer
        Get
            If _secondaryPrinter Is Nothing Then
                _secondaryPrinter = New Printer(mSysArgs, mDbTransaction)
                _secondaryPrinter.AddNew()
            End If
            With _secondaryPrinter
                If CInt(.ID) <> Me.SecondaryPrinterId Then
                    If Me.SecondaryPrinterId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(Me.SecondaryPrinterId)
                        If myResult.Result <> MethodResultStatus.Successful Then
                            _secondaryPrinter = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _secondaryPrinter
        End Get
    End Property

    ''' <summary>
    ''' Reserved for the first outlet for labepack printing area. eg. print double box so we will have 10 and 10
    ''' </summary>
    <System.ComponentModel.DisplayName("First Quantity"),
    RadPropertyKey(TABLE_NAME, FieldNames.FirstQuantity)> _
    Public Property FirstQuantity() As Integer
        Get
            ' Only checked by ValidateRecord when the display mode is CardMultiView; in any other
            ' mode any value, including 0 from the column default, is saved.
            Return mDataRow(FieldNames.FirstQuantity)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.FirstQuantity) = Value
        End Set
    End Property

    ''' <summary>
    ''' Reserved for the second outlet for labepack printing area. eg. print double box so we will have 10 and 10
    ''' </summary>
    <System.ComponentModel.DisplayName("Second Quantity"),
    RadPropertyKey(TABLE_NAME, FieldNames.SecondQuantity)> _
    Public Property SecondQuantity() As Integer
        Get
            Return mDataRow(FieldNames.SecondQuantity)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.SecondQuantity) = Value
        End Set
    End Property

    ''' <summary>
    ''' Go to the PC for new records when a barcode is scanned
    ''' </summary>
    <System.ComponentModel.DisplayName("Listen On Com Port"),
    RadPropertyKey(TABLE_NAME, FieldNames.ListenOnComPort),
    UIHint("CheckBox")> _
    Public Property ListenOnComPort() As Boolean
        Get
            Return mDataRow(FieldNames.ListenOnComPort)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.ListenOnComPort) = Value
        End Set
    End Property


    <System.ComponentModel.DisplayName("Tile Size"),
    RadPropertyKey(TABLE_NAME, FieldNames.TileSizeId),
    Required(ErrorMessage:="Tile Size is required"),
    UIHint("DDLPrintingAreaTileSizes")> _
    Public Property TileSizeId() As Integer
        Get
            Return mDataRow(FieldNames.TileSizeId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.TileSizeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern; TileSizeId defaults to 0. FetchList joins PrintingAreaTileSize with an
    ''' INNER JOIN, so an area whose tile size id has no matching row is left out of that list.
    ''' </summary>
    Public ReadOnly Property TileSize() As PrintingAreaTileSize
        Get
            If _tileSize Is Nothing Then
                _tileSize = New PrintingAreaTileSize(mSysArgs, mDbTransaction)
                _tileSize.AddNew()
            End If
            With _tileSize
                If CInt(.ID) <> Me.TileSizeId Then
                    If Me.TileSizeId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(Me.TileSizeId)
                        If myResult.Result <> MethodResultStatus.Successful Then
                            _tileSize = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _tileSize
        End Get
    End Property

    ''' <summary>
    ''' Indicates the outlet used in the pcbox for this printing area. Either 1 or 2 as we have dual outlet. No need a seperate outlet table as 1 and 2 will be referenced for outlet usage
    ''' </summary>
    <System.ComponentModel.DisplayName("Outlet Number"),
    RadPropertyKey(TABLE_NAME, FieldNames.OutletNumber)> _
    Public Property OutletNumber() As Integer
        Get
            ' Neither this property nor ValidateRecord checks the range; the column default is 0.
            Return mDataRow(FieldNames.OutletNumber)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.OutletNumber) = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Printing Area Custom Display Mode"),
    RadPropertyKey(TABLE_NAME, FieldNames.PrintingAreaCustomDisplayModeId),
    Required(ErrorMessage:="Printing Area Custom Display Mode is required"),
    UIHint("DDLPrintingAreaCustomDisplayModes"), RadListFilterAttribute(True, 0)> _
    Public Property PrintingAreaCustomDisplayModeId() As Integer
        Get
            Return mDataRow(FieldNames.PrintingAreaCustomDisplayModeId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PrintingAreaCustomDisplayModeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern; the column default is 0. CountPrintingStationAreaUsingCustomPrintFormat
    ''' counts areas whose value here is anything other than -1, so the default 0 is counted there.
    ''' </summary>
    Public ReadOnly Property PrintingAreaCustomDisplayMode() As PrintingAreaCustomDisplayMode
        Get
            If _printingAreaCustomDisplayMode Is Nothing Then
                _printingAreaCustomDisplayMode = New PrintingAreaCustomDisplayMode(mSysArgs, mDbTransaction)
                _printingAreaCustomDisplayMode.AddNew()
            End If
            With _printingAreaCustomDisplayMode
                If CInt(.ID) <> Me.PrintingAreaCustomDisplayModeId Then
                    If Me.PrintingAreaCustomDisplayModeId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(Me.PrintingAreaCustomDisplayModeId)
                        If myResult.Result <> MethodResultStatus.Successful Then
                            _printingAreaCustomDisplayMode = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _printingAreaCustomDisplayMode
        End Get
    End Property

    ''' <summary>
    ''' Runs a new query on every read; nothing is cached. The second argument is this record's
    ''' CreatedDateTime; the list methods of this class that take the same argument shape turn it
    ''' into a DeletedDate &gt;= filter. On an unsaved record ID reads 0. Packs are not removed by
    ''' DeleteChildren; an active one blocks deletion in DeleteRecordOK instead.
    ''' </summary>
    Public ReadOnly Property Packs() As List(Of Pack)
        Get
            Dim x As New Pack(mSysArgs, mDbTransaction)
            Return x.ListAsPacksByPrintingStationAreaId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same query-per-read pattern as Packs, for the job links to this area, using CreatedDateTime
    ''' as the date argument.
    ''' </summary>
    Public ReadOnly Property PackJobToPrintingStationAreas() As List(Of PackJobToPrintingStationArea)
        Get
            Dim x As New PackJobToPrintingStationArea(mSysArgs, mDbTransaction)
            Return x.ListAsPackJobToPrintingStationAreasByPrintingStationAreaId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property TemplatePackJobToPrintingStationAreas() As List(Of TemplatePackJobToPrintingStationArea)
        Get
            Dim x As New TemplatePackJobToPrintingStationArea(mSysArgs, mDbTransaction)
            Return x.ListAsTemplatePackJobToPrintingStationAreasByPrintingStationAreaId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same pattern. Like Packs, TransPacks are not deleted by DeleteChildren; any active one makes
    ''' DeleteRecordOK refuse the delete.
    ''' </summary>
    Public ReadOnly Property TransPacks() As List(Of TransPack)
        Get
            Dim x As New TransPack(mSysArgs, mDbTransaction)
            Return x.ListAsTransPacksByPrintingStationAreaId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

#End Region

#Region "Record Functions"
    ''' <summary>
    ''' Replaces the whole row, so every column returns to its mDataTableInit default: 0 for the
    ''' key, -1 for the station and both printer keys. OldId 0 and mbIsNew make the next SaveRecord
    ''' build an INSERT. The cached related objects are not reset here; their property getters
    ''' reopen them when the keys no longer match.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column of the current row, including DeletedDate, the name and ConcurTimeStamp,
    ''' but zeroes the key and OldId and sets mbIsNew, so the next save inserts a copy. The old
    ''' timestamp is harmless because inserts send that parameter as output only. Because the name
    ''' is unchanged and the uniqueness check excludes only ID 0, the copy is rejected as a
    ''' duplicate while the original still belongs to the same grader.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PrintingStationAreaId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull answers False without a query. Any other value goes through CInt, so Nothing becomes
    ''' 0 and a non-numeric string throws InvalidCastException before any lookup.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Builds a fresh row from a throwaway instance's table, so the base InitDataRow receives a row
    ''' with this class's columns and defaults, and passes it with the caller's row and the
    ''' FieldNames.ToArray column list to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dat As PrintingStationArea
        Dim newDataRow As DataRow

        dat = New PrintingStationArea(mSysArgs, mDbTransaction)
        newDataRow = dat.mDataTable.NewRow()

        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Same order as OpenRecordSelect and mDataTableInit. FieldNames.Id is not in the list because
    ''' it duplicates PrintingStationAreaId.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function



    ''' <summary>
    ''' CInt(value) = 0 is refused before any query; that covers 0, Nothing (CInt gives 0) and the
    ''' string "0". Any other value opens through a new FilterArguments whose Id filter is set after
    ''' ClearFilterParameters. DeleteRecord relies on this call to load the record it is about to
    ''' delete into this instance.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.InvalidParameter, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on the name alone. Unlike PrintingStationAreaUniqueByGrader no grader or station is
    ''' involved, so areas with the same name under different graders all match. The argument is
    ''' compared as given, not trimmed.
    ''' </summary>
    Public Function OpenRecordByPrintingStationAreaName(printingStationAreaName As String) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PrintingStationAreaName = printingStationAreaName
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same name-only filter as OpenRecordByPrintingStationAreaName, used for an existence test
    ''' instead of a load.
    ''' </summary>
    Public Function RecordExistsForPrintingStationAreaName(printingStationAreaName As String) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PrintingStationAreaName = printingStationAreaName
        End With
        Return Me.RecordExists(filterArgs)
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' Inserts or updates this row. The action chosen from mbIsNew is used for the broadcast on
    ''' both client paths and for the audit on the direct path.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim resultx As IMethodResult = New MethodResult

        Dim saveAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.insert
        Else
            saveAction = IObjectEvents.zalbeRexAction.update
        End If

        ' For mobile and web clients the whole save, including any checks, is handed to
        ' DalvaVanProvider, and its error text comes back through opResult.ErrorMessage. The
        ' validation, concurrency check and audit below run only for direct database clients.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.mobile OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.webClient Then
            Dim opResult As MethodResult
            opResult = New MethodResult()

            ' Nothing in this branch itself changes mbIsNew or OldId or calls AcceptChanges; the
            ' direct-path bookkeeping below does not run for these clients.
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, opResult.ErrorMessage) Then
                If broadCastEvents Then
                    Broadcast(saveAction, Me.ID)
                End If
                opResult.Result = MethodResultStatus.Successful
            Else
                opResult.Result = MethodResultStatus.Abort
            End If
            Return opResult
        End If

        ' Reset before validation so a flag left by an earlier failed save does not survive; it
        ' becomes True again only when the statement affects no rows.
        ReOpenRequired = False

        'Validate the record
        Dim errList As List(Of IValidateRecordResult) = ValidateRecord()

        ' Database checks run even when ValidateRecord already found problems, so the caller gets
        ' field errors, a duplicate name and a concurrency conflict together. This call sits
        ' outside the Try below: an exception from it, such as PringtingStation failing to open
        ' inside the uniqueness check, reaches the caller instead of becoming an error result.
        ValidateRecordUsingDatabase(errList)

        If errList.Count > 0 Then
            Return New MethodResult(errList)
        End If

        ' Validation, including the timestamp check, runs before this test, so an unchanged but
        ' stale record still reports a concurrency error rather than a silent success.
        If Not HasChanges Then
            'No changes so no need to save
            Return New MethodResult(MethodResultStatus.Successful)
        End If

        Try
            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero rows means the UPDATE's WHERE found no row with OldId and the sent
            ' ConcurTimeStamp, for example when another user saved between validation and this
            ' statement, or when the row no longer exists. ReOpenRequired tells the caller to
            ' reload; the row keeps its edits and its old timestamp.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(MethodResultStatus.NoRecordsUpdatedOrInserted)
            End If
            If mbIsNew Then
                ' Only inserts read ReturnId, which the INSERT batch fills from SCOPE_IDENTITY().
                ' Writing it into the row before AcceptChanges gives this object its new key for
                ' the audit, the broadcast and OldId.
                mDataRow(FieldNames.PrintingStationAreaId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            ' FieldNames.ConcurTimeStamp is a non-empty constant, so this always runs. The next
            ' UPDATE compares the stored timestamp in its WHERE, so without copying the new value
            ' back every later save of this object would affect zero rows.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            ' The audit runs while the DataRow still holds both its original and current versions;
            ' AcceptChanges afterwards makes the current values the original ones.
            SaveRecordAudit(saveAction)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(saveAction, Me.ID)
            End If
            ' OldId now equals the saved key, so the next UPDATE's @WhereId targets this row, and
            ' mbIsNew False switches the next save to an UPDATE.
            Me.OldId = Me.ID

            mbIsNew = False
            resultx.Result = MethodResultStatus.Successful

        Catch ex As Exception
            ' Any exception, including a database error from the command, becomes an error result.
            ' When the exception occurs earlier in the Try, OldId, mbIsNew and the row's change
            ' state keep their previous values.
            resultx = New MethodResult("Error Saving Printing Station Area", ex)
        End Try

        Return resultx

    End Function

    ''' <summary>
    ''' Applies a checked-list edit. Mobile and web clients hand every argument to DalvaVanProvider.
    ''' On the direct path the first failing save or delete returns its result at once, and work
    ''' already done for earlier items stays done unless a surrounding transaction is rolled back.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, _
                                                  ByVal parentObjectTypeName As String, _
                                                  ByVal parentId As Object, _
                                                  ByVal checkedValues() As Object, _
                                                  ByVal unCheckedValues() As Object, _
                                                  ByVal optionalArgument As Object) As IMethodResult
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.mobile OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.webClient Then
            Dim opResult As MethodResult
            opResult = New MethodResult()

            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, opResult.ErrorMessage) Then
                opResult.Result = MethodResultStatus.Successful
            Else
                opResult.Result = MethodResultStatus.Abort
            End If
            Return opResult
        End If


        Dim parentIdAsInteger = CInt(parentId)
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        With filterArgs
            Dim iValue As Integer
            For i As Integer = 0 To checkedValues.Length - 1
                iValue = checkedValues(i)
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    Me.AddNew()

                    Dim result = SaveRecord(False)
                    If result.Result <> MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next

            ' Each unchecked id that still exists is removed through
            ' DeleteRecordsByFilterArguments with broadcasting off and warnings ignored.
            ' EnforceDelete is set on this instance and is not reset afterwards, so later
            ' DeleteRecord and GetDeleteFilterArguments calls on the same object behave as
            ' enforced deletes.
            For i As Integer = 0 To unCheckedValues.Length - 1
                iValue = unCheckedValues(i)
                .ClearFilterParameters()
                .Id = iValue
                If RecordExists(filterArgs) Then
                    EnforceDelete = True
                    Dim result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next
        End With
        Return New MethodResult(MethodResultStatus.Successful)
    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is picked from mbIsNew but the timestamp parameter direction from bIsInsert.
    ''' SaveRecord passes mbIsNew for both, and they must agree: an UPDATE given an output-only
    ''' timestamp would have no input value for its WHERE comparison.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sqlCommand As New System.Text.StringBuilder()

        sqlCommand.Append("INSERT INTO [dbo].[PrintingStationArea](")
        sqlCommand.Append(FieldNames.PringtingStationId)
        sqlCommand.Append(", " & FieldNames.BackColour)
        sqlCommand.Append(", " & FieldNames.RowIndex)
        sqlCommand.Append(", " & FieldNames.ColumnIndex)
        sqlCommand.Append(", " & FieldNames.DeletedDate)
        sqlCommand.Append(", " & FieldNames.PrintingAreaDisplayModeId)
        sqlCommand.Append(", " & FieldNames.PrinterId)
        sqlCommand.Append(", " & FieldNames.PrintingStationAreaName)
        sqlCommand.Append(", " & FieldNames.SecondaryPrinterId)
        sqlCommand.Append(", " & FieldNames.FirstQuantity)
        sqlCommand.Append(", " & FieldNames.SecondQuantity)
        sqlCommand.Append(", " & FieldNames.ListenOnComPort)
        sqlCommand.Append(", " & FieldNames.TileSizeId)
        sqlCommand.Append(", " & FieldNames.OutletNumber)
        sqlCommand.Append(", " & FieldNames.PrintingAreaCustomDisplayModeId)
        sqlCommand.Append(") VALUES(")
        sqlCommand.Append(" @" & FieldNames.PringtingStationId)
        sqlCommand.Append(", @" & FieldNames.BackColour)
        sqlCommand.Append(", @" & FieldNames.RowIndex)
        sqlCommand.Append(", @" & FieldNames.ColumnIndex)
        sqlCommand.Append(", @" & FieldNames.DeletedDate)
        sqlCommand.Append(", @" & FieldNames.PrintingAreaDisplayModeId)
        sqlCommand.Append(", @" & FieldNames.PrinterId)
        sqlCommand.Append(", @" & FieldNames.PrintingStationAreaName)
        sqlCommand.Append(", @" & FieldNames.SecondaryPrinterId)
        sqlCommand.Append(", @" & FieldNames.FirstQuantity)
        sqlCommand.Append(", @" & FieldNames.SecondQuantity)
        sqlCommand.Append(", @" & FieldNames.ListenOnComPort)
        sqlCommand.Append(", @" & FieldNames.TileSizeId)
        sqlCommand.Append(", @" & FieldNames.OutletNumber)
        sqlCommand.Append(", @" & FieldNames.PrintingAreaCustomDisplayModeId)
        sqlCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrintingStationArea] WHERE " & FieldNames.PrintingStationAreaId & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sqlCommand.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sqlCommand As New System.Text.StringBuilder()

        sqlCommand.Append("UPDATE [dbo].[PrintingStationArea] SET ")
        sqlCommand.Append(Me.SaveRecordUpdateSQLGet)
        sqlCommand.Append(" WHERE " & FieldNames.PrintingStationAreaId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sqlCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrintingStationArea] WHERE " & FieldNames.PrintingStationAreaId & "=@WhereId")
        Dim myDbCommand = myDb.GetSqlStringCommand(sqlCommand.ToString)

        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Add parameters to the Db command so that long lines can be broken up for easier reading.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names equal the column names, matching the @-placeholders in both statements;
        ' the same set is added for inserts and updates.
        myDb.AddInParameter(myDbCommand, FieldNames.PringtingStationId, DbType.Int32, Me.PringtingStationId)
        myDb.AddInParameter(myDbCommand, FieldNames.BackColour, DbType.Int32, Me.BackColour)
        myDb.AddInParameter(myDbCommand, FieldNames.RowIndex, DbType.Int32, Me.RowIndex)
        myDb.AddInParameter(myDbCommand, FieldNames.ColumnIndex, DbType.Int32, Me.ColumnIndex)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.PrintingAreaDisplayModeId, DbType.Int32, Me.PrintingAreaDisplayModeId)
        myDb.AddInParameter(myDbCommand, FieldNames.PrinterId, DbType.Int32, Me.PrinterId)
        myDb.AddInParameter(myDbCommand, FieldNames.PrintingStationAreaName, DbType.String, Me.PrintingStationAreaName)
        myDb.AddInParameter(myDbCommand, FieldNames.SecondaryPrinterId, DbType.Int32, Me.SecondaryPrinterId)
        myDb.AddInParameter(myDbCommand, FieldNames.FirstQuantity, DbType.Int32, Me.FirstQuantity)
        myDb.AddInParameter(myDbCommand, FieldNames.SecondQuantity, DbType.Int32, Me.SecondQuantity)
        myDb.AddInParameter(myDbCommand, FieldNames.ListenOnComPort, DbType.Boolean, Me.ListenOnComPort)
        myDb.AddInParameter(myDbCommand, FieldNames.TileSizeId, DbType.Int32, Me.TileSizeId)
        myDb.AddInParameter(myDbCommand, FieldNames.OutletNumber, DbType.Int32, Me.OutletNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.PrintingAreaCustomDisplayModeId, DbType.Int32, Me.PrintingAreaCustomDisplayModeId)

        'Add timestamp
        Dim myTimeStampParam As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        ' The cast to SqlCommand ties this method to the SQL Server provider; a command from
        ' another provider makes CType throw InvalidCastException. Inserts need the timestamp only
        ' as output for the new value; updates send the value read with the record, which the
        ' WHERE compares, and receive the new one back in the same parameter.
        If bIsInsert Then
            myTimeStampParam.Direction = ParameterDirection.Output
        Else
            myTimeStampParam.Direction = ParameterDirection.InputOutput
            myTimeStampParam.Value = Me.ConcurTimeStamp
        End If

        ' Output target for the @ReturnId assignment that both statements end with; SaveRecord
        ' reads it only on the insert path.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks to see the concur time stamp has not changed for the current OLD record.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The guard serves tables without a timestamp column; here the constant is never empty, so
        ' the check always runs. It pairs OldId with the in-memory timestamp, and
        ' ValidateRecordUsingDatabase adds ConcurrencyErrorMessage when the answer is False.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = Me.OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' value.Equals(0) matches only a boxed Integer 0, so a Long 0 or the string "0" gets past this
    ''' check and is refused by OpenRecord's CInt test instead. value must not be Nothing: the
    ''' Equals call would throw NullReferenceException before the Try is reached.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.InvalidParameter, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.PrintingStationAreaId & " has not been specified.")
        End If
        Dim opResult As IMethodResult

        ' Mobile and web clients pass the value, ignoreWarnings and EnforceDelete to
        ' DalvaVanProvider. The open, child checks, cascade and audit below run only for direct
        ' database clients.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.mobile OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.webClient Then
            opResult = New MethodResult()
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, opResult.ErrorMessage) Then
                If broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                End If
                opResult.Result = MethodResultStatus.Successful
            Else
                opResult.Result = MethodResultStatus.Abort
            End If

            Return opResult
        End If
        Try

            ' Opening loads the record into this instance, replacing whatever row it held, and the
            ' DeletedDate test below reads that loaded row.
            opResult = Me.OpenRecord(value)

            ' A record whose DeletedDate is earlier than the server date counts as already
            ' deleted: the call returns success with no checks, child deletes, audit or broadcast,
            ' unless EnforceDelete asks for the delete to run again. The comparison uses the
            ' server date from mSysArgs, not the local clock.
            If opResult.Result = MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                Return New MethodResult(MethodResultStatus.Successful)
            End If

            If opResult.Result <> MethodResultStatus.Successful Then
                Return opResult
            End If

            ' ignoreWarnings is always passed as True here, whatever the caller supplied; the
            ' caller's flag only reaches DeleteChildren. Blocking child counts still stop the
            ' delete.
            opResult = DeleteRecordOK(value, True)
            If opResult.Result <> MethodResultStatus.Successful Then
                Return opResult
            End If

            ' Children are removed before the parent row. If the parent's command then throws, the
            ' child deletions are not reverted by this method; only a surrounding transaction
            ' undoes them.
            opResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If opResult.Result <> MethodResultStatus.Successful Then
                Return opResult
            End If

            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With

            ' The delete command is built by the base CreateDeleteDbCommand from a filter holding
            ' only this id. Its row count is not checked, and RecordIsDeleted, the audit and the
            ' broadcast follow whenever it does not throw.
            Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            RecordIsDeleted = True

            DeleteRecordAudit()
            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.delete, value)
            End If
            Return New MethodResult(MethodResultStatus.Successful)
        Catch ex As Exception
            ' A SqlException with number 547 is passed to the foreign-key message builder so
            ' constraint failures get their own message; every other exception is reported with
            ' its message under the class name.
            If (TypeOf ex Is SqlException) AndAlso CType(ex, SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Printing Station Area' Record: " & ex.Message, ex)
            End If
        End Try

    End Function
    ''' <summary>
    '''  This method is used to determine if a record can be deleted according to program logic.
    ''' </summary>
    ''' <remarks>
    '''     WARNING: Any record scheduled for deletion must have its concur time stamp updated even if the transaction is decided not to be deleted.
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, _
                                             ByVal ignoreWarnings As Boolean) As IMethodResult


        ' Starts as InvalidParameter, so an early return with errors carries that status. Each
        ' child type adds one line when it has records counted as of DateTime.Now, and all four
        ' counts run before the decision, so the message lists every blocking type. Example: 3
        ' packs and 1 trans pack give two lines, each ending "cannot delete".
        Dim opResult = New MethodResult(MethodResultStatus.InvalidParameter)

        ' The provider's answer maps success to Successful and failure to InvalidParameter, unlike
        ' the Abort that SaveRecord and DeleteRecord use for their provider failures.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.mobile OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.webClient Then
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, opResult.ErrorMessage, opResult.WarningMessage, ignoreWarnings) Then
                opResult.Result = MethodResultStatus.Successful
            Else
                opResult.Result = MethodResultStatus.InvalidParameter
            End If
            Return opResult
        End If
        Dim contextMessage As String = Me.ClassNameAsWords()

        'If record is used by any child records do not allow the delete
        Dim packChild As New Pack(mSysArgs, mDbTransaction)
        ' The counts use the local DateTime.Now, while DeleteRecord's already-deleted test uses
        ' the server date.
        Dim packCount As Integer = packChild.RecordCountByPrintingStationAreaId(CInt(value), DateTime.Now())
        If packCount > 0 Then
            opResult.ErrorMessage &= contextMessage _
                & " is currently assigned to " & packCount _
                & " " & packChild.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If

        Dim jobAreaChild As New PackJobToPrintingStationArea(mSysArgs, mDbTransaction)
        Dim jobAreaCount As Integer = jobAreaChild.RecordCountByPrintingStationAreaId(CInt(value), DateTime.Now())
        If jobAreaCount > 0 Then
            opResult.ErrorMessage &= contextMessage _
                & " is currently assigned to " & jobAreaCount _
                & " " & jobAreaChild.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If

        Dim templateJobAreaChild As New TemplatePackJobToPrintingStationArea(mSysArgs, mDbTransaction)
        Dim templateJobAreaCount As Integer = templateJobAreaChild.RecordCountByPrintingStationAreaId(CInt(value), DateTime.Now())
        If templateJobAreaCount > 0 Then
            opResult.ErrorMessage &= contextMessage _
                & " is currently assigned to " & templateJobAreaCount _
                & " " & templateJobAreaChild.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If

        Dim transPackChild As New TransPack(mSysArgs, mDbTransaction)
        Dim transPackCount As Integer = transPackChild.RecordCountByPrintingStationAreaId(CInt(value), DateTime.Now())
        If transPackCount > 0 Then
            opResult.ErrorMessage &= contextMessage _
                & " is currently assigned to " & transPackCount _
                & " " & transPackChild.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If

        ' Len treats Nothing as 0, so an ErrorMessage nothing was added to counts as no errors.
        If Len(opResult.ErrorMessage) > 0 Then
            Return opResult
        End If

        ' Nothing on the direct path adds a warning, so once the error checks pass both remaining
        ' branches end in success: a new Successful result when warnings are ignored, otherwise
        ' this result with its status set.
        If ignoreWarnings Then
            Return New MethodResult(MethodResultStatus.Successful)
        End If

        If Len(opResult.WarningMessage) > 0 Then
            Return opResult
        End If

        opResult.Result = MethodResultStatus.Successful
        Return opResult
    End Function

    ''' <summary>
    ''' The working instance handed to the base loop is built from mSysArgs alone, without
    ''' mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, _
                                                 ByVal broadCastEvents As Boolean, _
                                                 ByVal ignoreWarnings As Boolean, _
                                                 ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PrintingStationArea(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The new FilterArguments still carries the default DeletedDate parameter its constructor
    ''' adds, so the delete covers whatever that default filter lets through; broadcasting is off
    ''' and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function


    ''' <summary>
    ''' Override this function to delete any child records assigned to the deleted record
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Only the two job link types are removed here: job links first, then template job links;
        ' the first failure stops the method and is returned. Both child objects are built from
        ' the transaction alone, without mSysArgs, and exceptions become an error result instead
        ' of propagating. On the direct DeleteRecord path this runs only after DeleteRecordOK
        ' found no active links of either type.
        Try
            Dim jobPrintingStationArea As New PackJobToPrintingStationArea(Me.mDbTransaction)
            Dim deleteResult As IMethodResult = jobPrintingStationArea.DeleteRecordsByPrintingStationAreaId(CInt(value), broadCastEvents, ignoreWarnings)
            If deleteResult.Result <> MethodResultStatus.Successful Then
                Return deleteResult
            End If
            Dim templateJobPrintingStationArea As New TemplatePackJobToPrintingStationArea(Me.mDbTransaction)
            deleteResult = templateJobPrintingStationArea.DeleteRecordsByPrintingStationAreaId(CInt(value), broadCastEvents, ignoreWarnings)
            If deleteResult.Result <> MethodResultStatus.Successful Then
                Return deleteResult
            End If

            Return New MethodResult(MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Printing Station Area", ex)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete set, the parameters a new FilterArguments starts with, including the
    ''' default DeletedDate one from its constructor, are cleared, so the cascade methods below
    ''' filter on their foreign key alone. Without it, the default parameter stays and combines with
    ''' the key.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
    ''' <summary>
    ''' Deletes every area whose PringtingStationId equals value, subject to the EnforceDelete rule
    ''' in GetDeleteFilterArguments; the broadcast and warning flags pass straight through.
    ''' </summary>
    Public Overloads Function DeleteRecordsByPringtingStationId(ByVal value As Integer, _
                                                                ByVal bBroadCastEvents As Boolean, _
                                                                ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PringtingStationId = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' The remaining DeleteRecordsBy methods repeat this shape, each for its own foreign key
    ''' column.
    ''' </summary>
    Public Overloads Function DeleteRecordsByPrintingAreaDisplayModeId(ByVal value As Integer, _
                                                                       ByVal bBroadCastEvents As Boolean, _
                                                                       ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PrintingAreaDisplayModeId = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Overloads Function DeleteRecordsByPrinterId(ByVal value As Integer, _
                                                       ByVal bBroadCastEvents As Boolean, _
                                                       ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PrinterId = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Overloads Function DeleteRecordsBySecondaryPrinterId(ByVal value As Integer, _
                                                                ByVal bBroadCastEvents As Boolean, _
                                                                ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SecondaryPrinterId = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Overloads Function DeleteRecordsByTileSizeId(ByVal value As Integer, _
                                                        ByVal bBroadCastEvents As Boolean, _
                                                        ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.TileSizeId = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Overloads Function DeleteRecordsByPrintingAreaCustomDisplayModeId(ByVal value As Integer, _
                                                                             ByVal bBroadCastEvents As Boolean, _
                                                                             ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PrintingAreaCustomDisplayModeId = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    '''<summary>
    ''' ReActivate the deleted record.
    '''</summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' The guard serves tables without a DeletedDate column; here the constant is never empty,
        ' so reactivation always proceeds.
        If FieldNames.DeletedDate.Length = 0 Then
            Return
        End If

        Dim dat As PrintingStationArea

        ' A separate instance does the work, so this object's own row and state are not changed.
        ' If the open fails, its error text is thrown as ApplicationException.
        dat = New PrintingStationArea(mSysArgs, mDbTransaction)
        Dim myResult As IMethodResult = dat.OpenRecord(value)
        If myResult.Result <> MethodResultStatus.Successful Then
            Throw New ApplicationException(myResult.ErrorMessage)
        End If

        ' The threshold for the children is the parent's DeletedDate minus one minute, taken
        ' before DeletedDate is cleared. With the DeletedDate >= filter that this class's list
        ' methods use, a parent deleted at 10:15:30 gives 10:14:30: a child deleted at 10:15:29 is
        ' included, one deleted at 09:00 is not.
        Dim originalDeletedDate = dat.DeletedDate.AddMinutes(-1)

        ' The setter also sets RecordIsDeleted False. The save validates again, so if another area
        ' of the same grader has taken the name meanwhile, the save fails and an
        ' ApplicationException is thrown before any child is reactivated.
        dat.DeletedDate = EmptyDateValue

        myResult = dat.SaveRecord
        If myResult.Result <> MethodResultStatus.Successful Then
            Throw New ApplicationException(myResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' ReActivates the child records of a deleted record.
    ''' </summary>
    ''' <param name="originalDeletedDate">DeleteDate of the parent before it was reactivated</param>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
        ' Each child type is listed with originalDeletedDate and each record is reactivated
        ' through its own ReActivateRecord, which may in turn reach its own children. The order is
        ' packs, job links, template job links, trans packs; an exception from any child stops the
        ' rest.
        Dim packLookup = New Pack(mSysArgs, mDbTransaction)
        Dim packList As List(Of Pack) = packLookup.ListAsPacksByPrintingStationAreaId(CInt(value), originalDeletedDate)
        For Each rec As Pack In packList
            rec.ReActivateRecord(rec.ID)
        Next
        Dim jobAreaLookup = New PackJobToPrintingStationArea(mSysArgs, mDbTransaction)
        Dim jobAreaList As List(Of PackJobToPrintingStationArea) = jobAreaLookup.ListAsPackJobToPrintingStationAreasByPrintingStationAreaId(CInt(value), originalDeletedDate)
        For Each rec As PackJobToPrintingStationArea In jobAreaList
            rec.ReActivateRecord(rec.ID)
        Next
        Dim templateJobAreaLookup = New TemplatePackJobToPrintingStationArea(mSysArgs, mDbTransaction)
        Dim templateJobAreaList As List(Of TemplatePackJobToPrintingStationArea) = templateJobAreaLookup.ListAsTemplatePackJobToPrintingStationAreasByPrintingStationAreaId(CInt(value), originalDeletedDate)
        For Each rec As TemplatePackJobToPrintingStationArea In templateJobAreaList
            rec.ReActivateRecord(rec.ID)
        Next
        Dim transPackLookup = New TransPack(mSysArgs, mDbTransaction)
        Dim transPackList As List(Of TransPack) = transPackLookup.ListAsTransPacksByPrintingStationAreaId(CInt(value), originalDeletedDate)
        For Each rec As TransPack In transPackList
            rec.ReActivateRecord(rec.ID)
        Next
    End Sub

#End Region

#Region "List Functions"
    ''' <summary>
    ''' The new FilterArguments carries the default DeletedDate parameter from its constructor.
    ''' </summary>
    Public Function PrintingStationAreas() As IQueryable(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        Return PrintingStationAreas(filterArgs)
    End Function

    ''' <summary>
    ''' Builds one full PrintingStationArea per result row, each loaded through OpenRecordByDataRow
    ''' and sharing mSysArgs and mDbTransaction. whereSQL is left empty and filterArgs is handed to
    ''' CreateCommand. The list is returned as an array-backed IQueryable, so LINQ applied to it
    ''' runs in memory over objects already loaded, not as SQL.
    ''' </summary>
    Private Function PrintingStationAreas(ByVal filterArgs As IFilterArguments) As IQueryable(Of PrintingStationArea)
        Dim alist As New List(Of PrintingStationArea)
        Dim selectSQL As String
        Dim whereSQL As String
        Dim resultTable As DataTable
        Dim row As DataRow
        Dim myObject As PrintingStationArea

        ' Must name the same columns as FieldNames.OpenRecordSelect, since each row is turned into
        ' a full object by OpenRecordByDataRow.
        selectSQL = "SELECT " & _
                        " " & FieldNames.PrintingStationAreaId & _
                        ", " & FieldNames.PringtingStationId & _
                        ", " & FieldNames.BackColour & _
                        ", " & FieldNames.RowIndex & _
                        ", " & FieldNames.ColumnIndex & _
                        ", " & FieldNames.DeletedDate & _
                        ", " & FieldNames.CreatedDateTime & _
                        ", " & FieldNames.ConcurTimeStamp & _
                        ", " & FieldNames.PrintingAreaDisplayModeId & _
                        ", " & FieldNames.PrinterId & _
                        ", " & FieldNames.PrintingStationAreaName & _
                        ", " & FieldNames.SecondaryPrinterId & _
                        ", " & FieldNames.FirstQuantity & _
                        ", " & FieldNames.SecondQuantity & _
                        ", " & FieldNames.ListenOnComPort & _
                        ", " & FieldNames.TileSizeId & _
                        ", " & FieldNames.OutletNumber & _
                        ", " & FieldNames.PrintingAreaCustomDisplayModeId & _
                        " FROM " & TABLE_NAME

        whereSQL = String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL)
            resultTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row In resultTable.Rows
            myObject = New PrintingStationArea(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(row)
            alist.Add(myObject)
        Next

        Return alist.ToArray.AsQueryable
    End Function


    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported on the direct path; any other value throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' Mobile and web clients get the list from DalvaVanProvider; none of the SQL below runs for
        ' them.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.mobile OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.webClient Then
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End If


        Dim selectSQL As String
        Dim selectSQLOrderBy As String
        Dim selectSQLGroupBy As String
        Dim whereSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                selectSQL = LIST_SQL
                selectSQLOrderBy = LIST_SQL_ORDER_BY
                selectSQLGroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Unlike the private PrintingStationAreas, this path builds the WHERE text explicitly from
        ' the filter arguments before calling CreateCommand.
        whereSQL = CreateWhereFromArrayList(filterArgs)

        Dim resultTable As DataTable

        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, selectSQLOrderBy, selectSQLGroupBy)
            resultTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Return resultTable
    End Function

    ''' <summary>
    ''' Returns the list as a datatable used in a combo control.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Dim filterArgs As New FilterArguments
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the list as a datatable used in a combo control.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        ' Returns rows with ID, Name and Colour columns for a combo box. Unlike ListAsDataTable
        ' there is no client-type check, so mobile and web clients also reach this SQL.
        Dim fetchListSelectSQL As String
        Dim fetchListSelectSQLOrderBy As String
        Dim fetchListSelectSQLGroupBy As String
        Dim whereSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                ' Name concatenates station name and grid position: station "Bench A" at RowIndex
                ' 2 and ColumnIndex 3 gives "Bench A Row 2 Column 3". The LEFT OUTER JOIN keeps
                ' areas without a matching station, but their Name is NULL, since adding NULL to a
                ' string yields NULL under SQL Server's default settings. Colour is the raw
                ' BackColour integer, and rows are ordered by station name only.
                fetchListSelectSQLGroupBy = ""
                fetchListSelectSQLOrderBy = ""

                fetchListSelectSQL = "SELECT  [dbo].[PrintingStationArea].PrintingStationAreaId As [ID], [dbo].[PrintingStation].PrintingStationName AS [Pringting Station] FROM [dbo].[PrintingStationArea]  LEFT OUTER JOIN [dbo].[PrintingStation] ON [dbo].[PrintingStationArea].PringtingStationId = [dbo].[PrintingStation].PrintingStationID"

                'Unique order items
                fetchListSelectSQLOrderBy = " ORDER BY dbo.PrintingStation.PrintingStationName ASC"

                'We are going to use the ASP Table Selected Query for the data as each combo box can be drawn inline with the appropriate colour and name.
                fetchListSelectSQL = "SELECT  [dbo].[PrintingStationArea].PrintingStationAreaId As [ID], [dbo].[PrintingStation].PrintingStationName + ' Row ' + Convert(varchar,[dbo].[PrintingStationArea].RowIndex) + ' Column ' + Convert(varchar,[dbo].[PrintingStationArea].ColumnIndex) AS [Name], [dbo].[PrintingStationArea].BackColour AS [Colour] FROM [dbo].[PrintingStationArea]  LEFT OUTER JOIN [dbo].[PrintingStation] ON [dbo].[PrintingStationArea].PringtingStationId = [dbo].[PrintingStation].PrintingStationID"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSQL = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, fetchListSelectSQL, whereSQL, fetchListSelectSQLOrderBy, fetchListSelectSQLGroupBy)
    End Function

    ''' <summary>
    ''' Return true if the row contents are unique in the datatable based on the mapped fieldnames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Tests uniqueness inside an in-memory table on the name alone, after GetMappedFieldNames
        ' maps the column names. Unlike PrintingStationAreaUniqueByGrader there is no grader
        ' scope, so equal names under different graders count as duplicates here.
        Dim mappedFieldNames As String() = New String() {FieldNames.PrintingStationAreaName}
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

    ''' <summary>
    ''' An empty orderBySql means no ORDER BY text is passed on to the base FetchList.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBy As String = String.Empty
        Return FetchList(filterArgs, orderBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced with a new FilterArguments, which brings the default
        ' DeletedDate parameter with it.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim fetchListSelectSQL As String
        Dim fetchListSelectSQLGroupBy As String
        Dim whereSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                ' All six joins are INNER, so an area appears only when its station, display mode,
                ' printer, secondary printer, tile size and custom display mode ids each match a
                ' row. Printer is joined twice, the second time as Printer_1 for
                ' SecondaryPrinterId, because both printer columns refer to that same table.
                fetchListSelectSQL = "SELECT " +
                                        "[dbo].[PrintingStationArea].PrintingStationAreaId AS [ID], " +
                                        "[dbo].[PrintingStation].PrintingStationID, " +
                                        "[dbo].[PrintingStation].PrintingStationName AS [Pringting Station], " +
                                        "[dbo].[PrintingStationArea].BackColour AS [Back Colour], " +
                                        "[dbo].[PrintingStationArea].RowIndex AS [Row Index], " +
                                        "[dbo].[PrintingStationArea].ColumnIndex AS [Column Index], " +
                                        "[dbo].[PrintingStationArea].DeletedDate AS [Deleted Date], " +
                                        "[dbo].[PrintingStationArea].ConcurTimeStamp AS [Concur Time Stamp], " +
                                        "[dbo].[PrintingAreaDisplayMode].PrintingAreaDisplayModeId, " +
                                        "[dbo].[PrintingAreaDisplayMode].PrintingAreaDisplayModeDescription AS [Printing Area Display Mode], " +
                                        "[dbo].[Printer].PrinterId, " +
                                        "[dbo].[Printer].PrinterDescription AS [Printer], " +
                                        "[dbo].[PrintingStationArea].PrintingStationAreaName AS [Name], " +
                                        "Printer_1.PrinterId AS SecondaryPrinterId, " +
                                        "Printer_1.PrinterDescription AS [Secondary Printer], " +
                                        "[dbo].[PrintingStationArea].FirstQuantity AS [First Quantity], " +
                                        "[dbo].[PrintingStationArea].SecondQuantity AS [Second Quantity], " +
                                        "[dbo].[PrintingStationArea].ListenOnComPort AS [Listen On Com Port], " +
                                        "[dbo].[PrintingAreaTileSize].PrintingAreaTileSizeId, " +
                                        "[dbo].[PrintingAreaTileSize].PrintingAreaTileSizeDescription AS [Tile Size], " +
                                        "[dbo].[PrintingStationArea].OutletNumber AS [Outlet Number], " +
                                        "[dbo].[PrintingAreaCustomDisplayMode].PrintingAreaCustomDisplayModeId, " +
                                        "[dbo].[PrintingAreaCustomDisplayMode].PrintingAreaCustomDisplayModeDescription AS [Printing Area Custom Display Mode] " +
                                        "FROM [dbo].[PrintingStationArea]  " +
                                        "INNER JOIN dbo.[PrintingStation] ON [dbo].[PrintingStationArea].[PringtingStationId] = dbo.[PrintingStation].[PrintingStationID] " +
                                        "INNER JOIN dbo.[PrintingAreaDisplayMode] ON [dbo].[PrintingStationArea].[PrintingAreaDisplayModeId] = dbo.[PrintingAreaDisplayMode].[PrintingAreaDisplayModeId] " +
                                        "INNER JOIN dbo.[Printer] ON [dbo].[PrintingStationArea].[PrinterId] = dbo.[Printer].[PrinterId] " +
                                        "INNER JOIN dbo.[Printer] AS Printer_1 ON [dbo].[PrintingStationArea].[SecondaryPrinterId] = Printer_1.[PrinterId] " +
                                        "INNER JOIN dbo.[PrintingAreaTileSize] ON [dbo].[PrintingStationArea].[TileSizeId] = dbo.[PrintingAreaTileSize].[PrintingAreaTileSizeId] " +
                                        "INNER JOIN dbo.[PrintingAreaCustomDisplayMode] ON [dbo].[PrintingStationArea].[PrintingAreaCustomDisplayModeId] = dbo.[PrintingAreaCustomDisplayMode].[PrintingAreaCustomDisplayModeId]"

                fetchListSelectSQLGroupBy = ""

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSQL = CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, fetchListSelectSQL, whereSQL, orderBySql, fetchListSelectSQLGroupBy)
    End Function

    ''' <summary>
    ''' No fetch names are handled on the direct path; every direct call throws SystemException
    ''' naming the fetch and the class.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.mobile OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.webClient Then
            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End If

        Select Case fetchName
            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Function
    ''' <summary>
    ''' Direct clients get False and an errmsg naming the method and the class for every methodName;
    ''' only mobile and web clients reach an implementation, through DalvaVanProvider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.mobile OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.webClient Then
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End If

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Same pattern for the DataSet overload: every direct call fails with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.mobile OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.webClient Then
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End If

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter to the private overload, which hands it to CreateCommand
    ''' unchanged; unlike PrintingStationAreas() no FilterArguments is created.
    ''' </summary>
    Public Function ListAsPrintingStationAreas() As List(Of PrintingStationArea)
        Return ListAsPrintingStationAreas(Nothing)
    End Function

    Private Function ListAsPrintingStationAreas(ByVal filterArgs As IFilterArguments) As List(Of PrintingStationArea)
        Dim alist As New List(Of PrintingStationArea)
        Dim selectSQL As String
        Dim whereSQL As String
        Dim resultTable As DataTable
        Dim row As DataRow
        Dim myObject As PrintingStationArea

        selectSQL = "SELECT " & _
                        " " & FieldNames.PrintingStationAreaId & _
                        ", " & FieldNames.PringtingStationId & _
                        ", " & FieldNames.BackColour & _
                        ", " & FieldNames.RowIndex & _
                        ", " & FieldNames.ColumnIndex & _
                        ", " & FieldNames.DeletedDate & _
                        ", " & FieldNames.CreatedDateTime & _
                        ", " & FieldNames.ConcurTimeStamp & _
                        ", " & FieldNames.PrintingAreaDisplayModeId & _
                        ", " & FieldNames.PrinterId & _
                        ", " & FieldNames.PrintingStationAreaName & _
                        ", " & FieldNames.SecondaryPrinterId & _
                        ", " & FieldNames.FirstQuantity & _
                        ", " & FieldNames.SecondQuantity & _
                        ", " & FieldNames.ListenOnComPort & _
                        ", " & FieldNames.TileSizeId & _
                        ", " & FieldNames.OutletNumber & _
                        ", " & FieldNames.PrintingAreaCustomDisplayModeId & _
                        " FROM " & TABLE_NAME

        whereSQL = String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL)
            resultTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row In resultTable.Rows
            myObject = New PrintingStationArea(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(row)
            alist.Add(myObject)
        Next

        Return alist
    End Function

    ''' <summary>
    ''' The base FetchListWithProperties result is cast with CType to DataTable, which throws
    ''' InvalidCastException for any other type; each row then becomes a PrintingStationArea sharing
    ''' this instance's arguments and transaction.
    ''' </summary>
    Public Function ListAsPrintingStationAreasWithProperties(ByVal filterArgs As IFilterArguments, _
                                                                        ByVal propertyList As System.Collections.Generic.IEnumerable(Of String)) As List(Of PrintingStationArea)
        Dim alist As New List(Of PrintingStationArea)
        Dim resultTable As DataTable
        Dim row As DataRow
        Dim myObject As PrintingStationArea

        resultTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each row In resultTable.Rows
            myObject = New PrintingStationArea(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(row)
            alist.Add(myObject)
        Next

        Return alist
    End Function

    ''' <summary>
    ''' Every By method from here down sets DeletedDate &gt;= deletedDate plus equality on one key
    ''' column, then calls the matching list routine; the IQueryable, DataTable, List and combo
    ''' variants differ only in that routine. Example: value 3 with date D returns areas of station
    ''' 3 whose DeletedDate is D or later.
    ''' </summary>
    Public Function PrintingStationAreasByPringtingStationId(ByVal value As Integer, _
                                                                  ByVal deletedDate As Date) As IQueryable(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PringtingStationId("=") = value
        Return PrintingStationAreas(filterArgs)
    End Function
    Public Function ListAsDataTableByPringtingStationId(ByVal value As Integer, _
                                                          ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PringtingStationId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPrintingStationAreasByPringtingStationId(ByVal value As Integer, _
                                                                   ByVal deletedDate As Date) As List(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PringtingStationId("=") = value
        Return ListAsPrintingStationAreas(filterArgs)
    End Function
    Public Function FetchListForComboControlByPringtingStationId(ByVal value As Integer, _
                                                 ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PringtingStationId("=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Filters on DeletedDate &gt;= value alone, with no key column.
    ''' </summary>
    Public Function PrintingStationAreasByDeletedDate(ByVal value As Date) As IQueryable(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return PrintingStationAreas(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPrintingStationAreasByDeletedDate(ByVal value As Date) As List(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPrintingStationAreas(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function PrintingStationAreasByPrintingAreaDisplayModeId(ByVal value As Integer, _
                                                                  ByVal deletedDate As Date) As IQueryable(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingAreaDisplayModeId("=") = value
        Return PrintingStationAreas(filterArgs)
    End Function
    Public Function ListAsDataTableByPrintingAreaDisplayModeId(ByVal value As Integer, _
                                                          ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingAreaDisplayModeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPrintingStationAreasByPrintingAreaDisplayModeId(ByVal value As Integer, _
                                                                   ByVal deletedDate As Date) As List(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingAreaDisplayModeId("=") = value
        Return ListAsPrintingStationAreas(filterArgs)
    End Function
    Public Function FetchListForComboControlByPrintingAreaDisplayModeId(ByVal value As Integer, _
                                                 ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingAreaDisplayModeId("=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function PrintingStationAreasByPrinterId(ByVal value As Integer, _
                                                                  ByVal deletedDate As Date) As IQueryable(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId("=") = value
        Return PrintingStationAreas(filterArgs)
    End Function
    Public Function ListAsDataTableByPrinterId(ByVal value As Integer, _
                                                          ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPrintingStationAreasByPrinterId(ByVal value As Integer, _
                                                                   ByVal deletedDate As Date) As List(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId("=") = value
        Return ListAsPrintingStationAreas(filterArgs)
    End Function
    Public Function FetchListForComboControlByPrinterId(ByVal value As Integer, _
                                                 ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId("=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function PrintingStationAreasBySecondaryPrinterId(ByVal value As Integer, _
                                                                  ByVal deletedDate As Date) As IQueryable(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SecondaryPrinterId("=") = value
        Return PrintingStationAreas(filterArgs)
    End Function
    Public Function ListAsDataTableBySecondaryPrinterId(ByVal value As Integer, _
                                                          ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SecondaryPrinterId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPrintingStationAreasBySecondaryPrinterId(ByVal value As Integer, _
                                                                   ByVal deletedDate As Date) As List(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SecondaryPrinterId("=") = value
        Return ListAsPrintingStationAreas(filterArgs)
    End Function
    Public Function FetchListForComboControlBySecondaryPrinterId(ByVal value As Integer, _
                                                 ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SecondaryPrinterId("=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function PrintingStationAreasByTileSizeId(ByVal value As Integer, _
                                                                  ByVal deletedDate As Date) As IQueryable(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TileSizeId("=") = value
        Return PrintingStationAreas(filterArgs)
    End Function
    Public Function ListAsDataTableByTileSizeId(ByVal value As Integer, _
                                                          ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TileSizeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPrintingStationAreasByTileSizeId(ByVal value As Integer, _
                                                                   ByVal deletedDate As Date) As List(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TileSizeId("=") = value
        Return ListAsPrintingStationAreas(filterArgs)
    End Function
    Public Function FetchListForComboControlByTileSizeId(ByVal value As Integer, _
                                                 ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TileSizeId("=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function PrintingStationAreasByPrintingAreaCustomDisplayModeId(ByVal value As Integer, _
                                                                  ByVal deletedDate As Date) As IQueryable(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingAreaCustomDisplayModeId("=") = value
        Return PrintingStationAreas(filterArgs)
    End Function
    Public Function ListAsDataTableByPrintingAreaCustomDisplayModeId(ByVal value As Integer, _
                                                          ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingAreaCustomDisplayModeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPrintingStationAreasByPrintingAreaCustomDisplayModeId(ByVal value As Integer, _
                                                                   ByVal deletedDate As Date) As List(Of PrintingStationArea)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingAreaCustomDisplayModeId("=") = value
        Return ListAsPrintingStationAreas(filterArgs)
    End Function
    Public Function FetchListForComboControlByPrintingAreaCustomDisplayModeId(ByVal value As Integer, _
                                                 ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingAreaCustomDisplayModeId("=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Counts with the same filters as the matching list methods, through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByPringtingStationId(ByVal value As Integer, _
                                                            ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PringtingStationId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPrintingAreaDisplayModeId(ByVal value As Integer, _
                                                            ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingAreaDisplayModeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPrinterId(ByVal value As Integer, _
                                                            ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountBySecondaryPrinterId(ByVal value As Integer, _
                                                            ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SecondaryPrinterId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByTileSizeId(ByVal value As Integer, _
                                                            ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TileSizeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPrintingAreaCustomDisplayModeId(ByVal value As Integer, _
                                                            ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingAreaCustomDisplayModeId("=") = value
        Return RecordCount(filterArgs)
    End Function


#End Region

#Region "Constructors"


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Most helper objects in this class are created with this overload, so their reads and writes
    ''' run in the same transaction as this object.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' ClassNameAsWords feeds the child-count and error messages; UsesDeletedDate True tells the
    ''' base class that this table uses the DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
#End Region

#Region "Record Functions"
    ''' <summary>
    ''' OpenRecordSelect lists the columns mDataTableInit creates, so opened rows fit the table this
    ''' class builds.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Creates a row first when none exists, then copies the dictionary in and derives
            ' state from it: OldId takes the incoming id, mbIsNew is True only when that id is 0,
            ' and RecordIsDeleted follows DeletedDate. Example: id 27 makes the next save an
            ' UPDATE with WHERE id 27, which affects the row only if the dictionary also carried
            ' its current ConcurTimeStamp.
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            RecordDataToDataRow(Value, mDataRow)
            Me.OldId = Me.ID
            mbIsNew = CInt(mDataRow(FieldNames.PrintingStationAreaId)) = 0
            Me.RecordIsDeleted = (Me.DeletedDate <> EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Column names and order follow FieldNames.ToArray. PringtingStationId, PrinterId and
    ''' SecondaryPrinterId default to -1, which the lazy properties answer with AddNew instead of a
    ''' lookup; the other integer keys default to 0. CreatedDateTime has no default and stays DBNull
    ''' until AddNew or a load sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn

            column = New DataColumn(FieldNames.PrintingStationAreaId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.PringtingStationId, GetType(Integer))
            column.DefaultValue = (-1)
            .Columns.Add(column)

            column = New DataColumn(FieldNames.BackColour, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.RowIndex, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ColumnIndex, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

            column = New DataColumn(FieldNames.PrintingAreaDisplayModeId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.PrinterId, GetType(Integer))
            column.DefaultValue = (-1)
            .Columns.Add(column)

            column = New DataColumn(FieldNames.PrintingStationAreaName, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.SecondaryPrinterId, GetType(Integer))
            column.DefaultValue = (-1)
            .Columns.Add(column)


            column = New DataColumn(FieldNames.FirstQuantity, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.SecondQuantity, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ListenOnComPort, GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

            column = New DataColumn(FieldNames.TileSizeId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.OutletNumber, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.PrintingAreaCustomDisplayModeId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)


        End With
    End Sub

    ''' <summary>
    ''' Shared, so it runs without an instance: lists pack run id, pack job id and area name for
    ''' every job-to-area link of one pack run, keeping only areas whose DeletedDate equals
    ''' EmptyDateValue. The deleted dates of the links and jobs are not filtered. Any exception
    ''' yields Nothing rather than an empty table, so callers must test for Nothing.
    ''' </summary>
    Public Shared Function GetPrintingStationAreasForPackrun(ByVal sysArgs As ISystemArguments, ByVal trans As System.Data.Common.DbTransaction, ByVal packrunId As Integer) As DataTable
        Dim selectSQL As String
        selectSQL = "SELECT PackJob.PackrunID, PackJob.PackJobID, PrintingStationArea.PrintingStationAreaName FROM PrintingStationArea INNER JOIN PackJobToPrintingStationArea ON PrintingStationArea.PrintingStationAreaId = PackJobToPrintingStationArea.PrintingStationAreaId INNER JOIN PackJob ON PackJobToPrintingStationArea.PackJobId = PackJob.PackJobID"
        Dim alist = New List(Of IFilterParameter)
        alist.Add(New FilterParameter("[dbo].[PackJob]", "PackrunID", DbType.Int32, packrunId))
        alist.Add(New FilterParameter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, EmptyDateValue, "="))

        Dim whereSQL As String = CreateWhereFromArrayList(alist)
        Try
            Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(sysArgs, trans, alist, selectSQL, whereSQL, "")
                Return ExecuteDataTable(sysArgs, trans, myDbCommand)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
	
    ''' <summary>
    ''' Returns the number of a PrintingStationArea table that uses a customize printing
    ''' </summary>
    Public Function CountPrintingStationAreaUsingCustomPrintFormat(ByVal printingStationId As Integer) As Integer
        ' Counts areas of one station whose custom display mode id is not -1 and whose DeletedDate
        ' is at least EmptyDateValue. Example: station 4 with live areas holding -1, 0 and 2
        ' returns 2, since 0 is counted. The INNER JOIN drops areas without a matching
        ' PrintingStation row, and COUNT over the column skips NULLs. The command runs through
        ' Me.SysArgs with Nothing as transaction and 0 as ExecuteScalar's default value.
        Dim selectSQL As String
        Dim whereSQL As String
        Dim parameters As New List(Of IFilterParameter)
        Dim result As Integer

        selectSQL = "SELECT        
										Count([dbo].[PrintingStationArea].[PrintingAreaCustomDisplayModeId]) As Result
									FROM            
										[dbo].[PrintingStationArea] INNER JOIN
										[dbo].[PrintingStation] ON [dbo].[PrintingStationArea].[PringtingStationId] = [dbo].[PrintingStation].[PrintingStationId]"


        parameters.Add(New FilterParameter(TABLE_NAME, FieldNames.PringtingStationId, DbType.Int32, printingStationId))
        parameters.Add(New FilterParameter(TABLE_NAME, FieldNames.PrintingAreaCustomDisplayModeId, DbType.Int32, -1, "<>"))
        parameters.Add(New FilterParameter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, EmptyDateValue, ">="))


        whereSQL = CreateWhereFromArrayList(parameters)

        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(Me.SysArgs,
            Nothing, parameters, selectSQL, whereSQL,
            String.Empty, String.Empty)
            result = ExecuteScalar(Of Integer)(Me.SysArgs, myDbCommand, 0)
        End Using

        Return result

    End Function
#End Region

#Region "Validation"
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errList As New List(Of IValidateRecordResult)

        ' Only 0 is rejected for the station and both printers; the -1 defaults from
        ' mDataTableInit do not trigger these messages. Errors are collected rather than returned
        ' early, so one call reports every failing field.
        If PringtingStationId = 0 Then
            errList.Add(New ValidateRecordResult(FieldNames.PringtingStationId, "Pringting Station must be specified."))
        End If

        If PrinterId = 0 Then
            errList.Add(New ValidateRecordResult(FieldNames.PrinterId, "Printer must be specified."))
        End If

        If SecondaryPrinterId = 0 Then
            errList.Add(New ValidateRecordResult(FieldNames.SecondaryPrinterId, "Secondary Printer must be specified."))
        End If

        ' Display mode CardMultiView needs both outlet quantities above zero, for example 10 and 10. A 0 or a
        ' negative value on either side adds an error for that field. The quantities are not
        ' checked for any other mode.
        If PrintingAreaDisplayModeId = PrintingAreaDisplayMode.PrintingAreaDisplayModeIndex.CardMultiView Then
            If FirstQuantity <= 0 Then
                errList.Add(New ValidateRecordResult(FieldNames.FirstQuantity, "First Quantity must be specified."))
            End If

            If SecondQuantity <= 0 Then
                errList.Add(New ValidateRecordResult(FieldNames.SecondQuantity, "Second Quantity must be specified."))
            End If
        End If

        Return errList
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' An empty name skips the duplicate query; the timestamp check runs on every direct save.
        ' Errors are appended to the caller's list, which SaveRecord then returns together with
        ' those from ValidateRecord.
        If Not String.IsNullOrEmpty(Me.PrintingStationAreaName) Then
            If Not PrintingStationAreaUniqueByGrader() Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Function PrintingStationAreaUniqueByGrader() As Boolean
        ' Counts other areas with the same name whose station belongs to the same grader as this
        ' area's station. The ID <> filter excludes this record, and DeletedDate is not filtered,
        ' so deleted areas also block a name. Example: grader 7 has area "North" with id 12; a new
        ' area (ID 0) named "North" under another station of grader 7 counts 1 and fails, while
        ' re-saving area 12 counts 0. Reading Me.PringtingStation.GraderId opens the station and
        ' throws if it cannot be opened.
        If String.IsNullOrEmpty(Me.PrintingStationAreaName) Then
            Return True
        End If
        Dim selectSQL As String = "SELECT COUNT(PrintingStationArea.PrintingStationAreaId) FROM PrintingStationArea " & _
                                    "INNER JOIN PrintingStation ON PrintingStationArea.PringtingStationId = PrintingStation.PrintingStationID"
        Dim whereSQL As String = ""
        Dim parameters As New List(Of IFilterParameter)

        parameters.Add(New FilterParameter(Me.TableName, FieldNames.PrintingStationAreaId, DbType.Int32, Me.ID, "<>"))
        parameters.Add(New FilterParameter(Me.TableName, FieldNames.PrintingStationAreaName, DbType.String, Me.PrintingStationAreaName, "="))
        parameters.Add(New FilterParameter("[dbo].[PrintingStation]", "GraderId", DbType.Int32, Me.PringtingStation.GraderId, "="))
        whereSQL = CreateWhereFromArrayList(parameters)

        Dim count As Integer
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(Me.mSysArgs,
            Me.mDbTransaction, parameters, selectSQL, whereSQL, String.Empty)
            count = ExecuteScalar(Of Integer)(Me.mSysArgs, Me.mDbTransaction, myDbCommand, 0)
        End Using
        Return (count = 0)
    End Function
#End Region

#Region "Filter Arguments"
    ''' <summary>
    ''' Typed filters for this table: each property stores a value and an operator through SetFilter
    ''' under TABLE_NAME and its column, and reads back through GetFilterValue with the default
    ''' shown. The optional operator defaults to "="; the By list methods pass "&gt;=" for
    ''' DeletedDate.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Properties"

        <ParameterTypeAttribute(DbType.Int32)>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PrintingStationAreaId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PrintingStationAreaId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Indicates the printing station that the area mapped to it.
        ''' </summary>
        <ParameterTypeAttribute(DbType.Int32)>
        Public Property PringtingStationId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PringtingStationId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PringtingStationId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Indicates the printing area back colour when dispayed. For multi colour mode only
        ''' </summary>
        <ParameterTypeAttribute(DbType.Int32)>
        Public Property BackColour(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.BackColour, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BackColour, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        '''<summary>
        ''' Stores the row co-ordinate of the area. Top Left is zero;
        '''</summary>
        <ParameterTypeAttribute(DbType.Int32)>
        Public Property RowIndex(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.RowIndex, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.RowIndex, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        '''<summary>
        ''' Stores the column co-ordinate of the area. Top Left is zero;
        '''</summary>
        <ParameterTypeAttribute(DbType.Int32)>
        Public Property ColumnIndex(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ColumnIndex, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ColumnIndex, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        '''<summary>
        ''' Records the date and time a record is logically deleted.  When creating filters you should use "And DeletedDate >= '" & EmptyDateValue & "'" unless you want to filter by a deleted date.
        '''</summary>
        <ParameterTypeAttribute(DbType.DateTime)>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, CDate(Nothing))
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange instead of a single
        ''' operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        '''<summary>
        ''' Records the date and time when the record was created.  This is automatically set and should never be changed.
        '''</summary>
        <ParameterTypeAttribute(DbType.DateTime)>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, CDate(Nothing))
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        '''<summary>
        ''' Used to detect if the record has been updated by another user since it was opened.  Timestamps cannot be directly set, but can be checked using the equals filter.
        '''</summary>
        <ParameterTypeAttribute(DbType.Binary)>
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Filtered as binary; IsTimeStampCurrent pairs this with the Id filter holding
                ' OldId.
                Return GetFilterValue(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Indicates the state of the printing of the boxes
        ''' </summary>
        <ParameterTypeAttribute(DbType.Int32)>
        Public Property PrintingAreaDisplayModeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PrintingAreaDisplayModeId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PrintingAreaDisplayModeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        <ParameterTypeAttribute(DbType.Int32)>
        Public Property PrinterId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PrinterId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PrinterId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The name filter is sent as AnsiString, while SaveRecordDbCommandCreateAddParameters
        ''' writes the name as DbType.String.
        ''' </summary>
        <ParameterTypeAttribute(DbType.AnsiString)>
        Public Property PrintingStationAreaName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, PrintingStationArea.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, PrintingStationArea.DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        <ParameterTypeAttribute(DbType.Int32)>
        Public Property SecondaryPrinterId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SecondaryPrinterId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SecondaryPrinterId, DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Reserved for the first outlet for labepack printing area. eg. print double box so we will have 10 and 10
        ''' </summary>
        <ParameterTypeAttribute(DbType.Int32)>
        Public Property FirstQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FirstQuantity, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FirstQuantity, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Reserved for the second outlet for labepack printing area. eg. print double box so we will have 10 and 10
        ''' </summary>
        <ParameterTypeAttribute(DbType.Int32)>
        Public Property SecondQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SecondQuantity, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SecondQuantity, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Go to the PC for new records when a barcode is scanned
        ''' </summary>
        <ParameterTypeAttribute(DbType.Boolean)>
        Public Property ListenOnComPort(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ListenOnComPort, False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.ListenOnComPort, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        <ParameterTypeAttribute(DbType.Int32)>
        Public Property TileSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.TileSizeId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TileSizeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Indicates the outlet used in the pcbox for this printing area. Either 1 or 2 as we have dual outlet. No need a seperate outlet table as 1 and 2 will be referenced for outlet usage
        ''' </summary>
        <ParameterTypeAttribute(DbType.Int32)>
        Public Property OutletNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.OutletNumber, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OutletNumber, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        <ParameterTypeAttribute(DbType.Int32)>
        Public Property PrintingAreaCustomDisplayModeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PrintingAreaCustomDisplayModeId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PrintingAreaCustomDisplayModeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

#End Region
        ''' <summary>
        ''' Every FilterArguments created in this class therefore starts with the default
        ''' DeletedDate parameter; OpenRecord, RecordExists and GetDeleteFilterArguments call
        ''' ClearFilterParameters before setting their own filters.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class
#End Region

#Region "Public Field References"

    ''' <summary>
    ''' Column-name constants shared by the SQL builders, the DataTable, the filters and the
    ''' validation errors. Id and PrintingStationAreaId hold the same column name; ToArray lists
    ''' only the latter.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PrintingStationAreaId"
        Public Const PrintingStationAreaId As String = "PrintingStationAreaId"
        Public Const PringtingStationId As String = "PringtingStationId"
        Public Const BackColour As String = "BackColour"
        Public Const RowIndex As String = "RowIndex"
        Public Const ColumnIndex As String = "ColumnIndex"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PrintingAreaDisplayModeId As String = "PrintingAreaDisplayModeId"
        Public Const PrinterId As String = "PrinterId"
        Public Const PrintingStationAreaName As String = "PrintingStationAreaName"
        Public Const SecondaryPrinterId As String = "SecondaryPrinterId"
        Public Const FirstQuantity As String = "FirstQuantity"
        Public Const SecondQuantity As String = "SecondQuantity"
        Public Const ListenOnComPort As String = "ListenOnComPort"
        Public Const TileSizeId As String = "TileSizeId"
        Public Const OutletNumber As String = "OutletNumber"
        Public Const PrintingAreaCustomDisplayModeId As String = "PrintingAreaCustomDisplayModeId"
        ''' <summary>
        ''' Must list the same columns as ToArray and mDataTableInit; it ends at the FROM clause
        ''' with no WHERE text.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PrintingStationAreaId, PringtingStationId, BackColour, RowIndex, ColumnIndex, DeletedDate, CreatedDateTime, ConcurTimeStamp, PrintingAreaDisplayModeId, PrinterId, PrintingStationAreaName, SecondaryPrinterId, FirstQuantity, SecondQuantity, ListenOnComPort, TileSizeId, OutletNumber, PrintingAreaCustomDisplayModeId FROM [dbo].[PrintingStationArea]"


        ''' <summary>
        ''' Returns a new array on each call, so a caller may change it without affecting others;
        ''' the order matches OpenRecordSelect.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PrintingStationAreaId, PringtingStationId, BackColour, RowIndex, ColumnIndex, DeletedDate, CreatedDateTime, ConcurTimeStamp, PrintingAreaDisplayModeId, PrinterId, PrintingStationAreaName, SecondaryPrinterId, FirstQuantity, SecondQuantity, ListenOnComPort, TileSizeId, OutletNumber, PrintingAreaCustomDisplayModeId}
        End Function

    End Class

#End Region

End Class
#End Region
