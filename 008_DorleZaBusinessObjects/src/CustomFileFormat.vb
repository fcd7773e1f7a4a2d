' Maps one row of the CustomFileFormat table onto a business object whose values live in a single
' DataRow, mDataRow, which mDataTableInit shapes and the typed properties read and write. Records
' are loaded through queries driven by the nested FilterArguments type, checked by ValidateRecord
' and ValidateRecordUsingDatabase, and written by SaveRecord with hand-built INSERT or UPDATE SQL
' that carries a ConcurTimeStamp for optimistic concurrency. Deletes pass through DeleteRecordOK,
' DeleteChildren and a tagging command, and ReActivateRecord reverses them for the record and its
' child records. Formats can form primary and child groups through PrimaryFileId, where -1 means
' no primary file. For WebService and RWAService clients most save, delete and fetch calls go
' whole to mSysArgs.DalvaVanProvider instead of the local database code.
#Region "Imports"

Imports System.Data.Common
Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.ComponentModel.DataAnnotations

#End Region

'''<summary>
''' Class that maps to the 'CustomFileFormat' table and implements the IDataObject interface.
''' Business Logic for your 'CustomFileFormat' table should go into this class.
''' </summary>
<System.Runtime.Serialization.DataContract()>
Public Class CustomFileFormat
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' DISPLAY_FIELDNAME holds the ExcelSheetName column name and is used wherever that column is
    ''' read, written, inserted or filtered. The class's DisplayMember is the description column,
    ''' not this one.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ExcelSheetName"

    ''' <summary>
    ''' ClassNameToText is copied into ClassNameAsWords in NewCommon. That makes it the wording in
    ''' messages such as "Custom File Format is currently assigned to ..." from DeleteRecordOK, and
    ''' in the delete and child-delete error texts.
    ''' </summary>
    Public Const ClassNameToText As String = "Custom File Format"
    ''' <summary>
    ''' The bracketed, schema-qualified table name is used in every hand-built statement, in the
    ''' RadPropertyKey attributes and as the table argument of every FilterArguments filter. A
    ''' change to the table name has to hold for all of them at once.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CustomFileFormat]"

    ''' <summary>
    ''' These fields cache related objects for the lazy lookup properties below. Each is created on
    ''' first read and reopened only when its ID no longer matches the matching foreign-key column.
    ''' AddNew does not reset them; the ID comparison re-syncs each one on its next read instead.
    ''' </summary>
    Dim _customFileFormatFileType As CustomFileFormatFileType
    Dim _customFileFormatExportSource As CustomFileFormatExportSource
    Dim _customFileFormatType As CustomFileFormatType
    Dim _customFileFormatImportMethod As CustomFileFormatImportMethod
    Dim _customFileFormatInvoiceType As CustomFileFormatInvoiceType
    Dim _primaryFile As CustomFileFormat
    Dim _customFileFormatSecondaryExportSource As CustomFileFormatSecondaryExportSource

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' This is the validation text attached to the ConcurTimeStamp field when IsTimeStampCurrent
    ''' reports that the stored row no longer carries the stamp held in memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' LIST_SQL is the only select that ListAsDataTable accepts for local clients. Its aliased
    ''' headers are the column names that grids bound to the result see, and LIST_SQL_ORDER_BY is
    ''' appended after the generated WHERE clause, so lists sort by description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomFileFormatId, CustomFileFormatCode As [Custom File Format Code], CustomFileFormatDescription As [Custom File Format Description] FROM [dbo].[CustomFileFormat]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomFileFormatDescription"

#Region "Overrides"

    ''' <summary>
    ''' Gives the base class a FilterArguments of this table's own nested type. Its constructor adds
    ''' the default DeletedDate parameter before any base-level filtering is set.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Column names are kept as constants because several parallel lists must agree with them:
    ''' ToArray, OpenRecordSelect, mDataTableInit, the inline selects of the private fetch
    ''' functions, CreateInsertDbCommand, SaveRecordDbCommandCreateAddParameters,
    ''' GetPropertysFieldName and the nested FilterArguments. Adding or renaming a column means
    ''' editing each of those in step.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and CustomFileFormatId hold the same column name. PrimaryKeyFieldName, ValueMember,
        ''' the ID property and the save code use CustomFileFormatId.
        ''' </summary>
        Public Const Id As String = "CustomFileFormatId"
        Public Const CustomFileFormatId As String = "CustomFileFormatId"
        Public Const CustomFileFormatCode As String = "CustomFileFormatCode"
        Public Const CustomFileFormatDescription As String = "CustomFileFormatDescription"
        Public Const CustomFileFormatFileTypeId As String = "CustomFileFormatFileTypeId"
        Public Const SpecifyColumnHeaderInOutputFile As String = "SpecifyColumnHeaderInOutputFile"
        Public Const CustomFileFormatExportSourceId As String = "CustomFileFormatExportSourceId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ExcelSheetName As String = "ExcelSheetName"
        Public Const CustomFileFormatTypeId As String = "CustomFileFormatTypeId"
        Public Const RowOffset As String = "RowOffset"
        Public Const CustomFileFormatImportMethodId As String = "CustomFileFormatImportMethodId"
        Public Const CustomFileFormatInvoiceTypeId As String = "CustomFileFormatInvoiceTypeId"
        Public Const IgnoreLastRows As String = "IgnoreLastRows"
        Public Const SortOrder As String = "SortOrder"
        Public Const PrimaryFileId As String = "PrimaryFileId"
        Public Const CustomFileFormatSecondaryExportSourceId As String = "CustomFileFormatSecondaryExportSourceId"
        ''' <summary>
        ''' OpenRecordSelect lists the same eighteen columns, in the same order, as ToArray and
        ''' mDataTableInit. GetOpenRecordSelect hands it to the base class as the select for opening
        ''' one record.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CustomFileFormatId, CustomFileFormatCode, CustomFileFormatDescription, CustomFileFormatFileTypeId, SpecifyColumnHeaderInOutputFile, CustomFileFormatExportSourceId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExcelSheetName, CustomFileFormatTypeId, RowOffset, CustomFileFormatImportMethodId, CustomFileFormatInvoiceTypeId, IgnoreLastRows, SortOrder, PrimaryFileId, CustomFileFormatSecondaryExportSourceId FROM [dbo].[CustomFileFormat]"

        ''' <summary>
        ''' ToArray is the column list that InitDataRow and GetFieldNames give to the base class. A
        ''' column left out here is dropped from those operations even if the DataTable defines it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {CustomFileFormatId, CustomFileFormatCode, CustomFileFormatDescription, CustomFileFormatFileTypeId, SpecifyColumnHeaderInOutputFile, CustomFileFormatExportSourceId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExcelSheetName, CustomFileFormatTypeId, RowOffset, CustomFileFormatImportMethodId, CustomFileFormatInvoiceTypeId, IgnoreLastRows, SortOrder, PrimaryFileId, CustomFileFormatSecondaryExportSourceId}
        End Function
    End Class

    ''' <summary>
    ''' Turns a reflected property name into its column name so filter expressions can be translated
    ''' to SQL. Names match one to one except ID, which maps to CustomFileFormatId; for example a
    ''' member named "SortOrder" returns "SortOrder". Related-object properties such as PrimaryFile
    ''' or CustomerGroups, like any unlisted name, throw NotSupportedException, so a filter
    ''' expression can only use the scalar properties listed here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.CustomFileFormatId
            Case "CustomFileFormatCode" : Return FieldNames.CustomFileFormatCode
            Case "CustomFileFormatDescription" : Return FieldNames.CustomFileFormatDescription
            Case "CustomFileFormatFileTypeId" : Return FieldNames.CustomFileFormatFileTypeId
            Case "SpecifyColumnHeaderInOutputFile" : Return FieldNames.SpecifyColumnHeaderInOutputFile
            Case "CustomFileFormatExportSourceId" : Return FieldNames.CustomFileFormatExportSourceId
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "ExcelSheetName" : Return FieldNames.ExcelSheetName
            Case "CustomFileFormatTypeId" : Return FieldNames.CustomFileFormatTypeId
            Case "RowOffset" : Return FieldNames.RowOffset
            Case "CustomFileFormatImportMethodId" : Return FieldNames.CustomFileFormatImportMethodId
            Case "CustomFileFormatInvoiceTypeId" : Return FieldNames.CustomFileFormatInvoiceTypeId
            Case "IgnoreLastRows" : Return FieldNames.IgnoreLastRows
            Case "SortOrder" : Return FieldNames.SortOrder
            Case "PrimaryFileId" : Return FieldNames.PrimaryFileId
            Case "CustomFileFormatSecondaryExportSourceId" : Return FieldNames.CustomFileFormatSecondaryExportSourceId
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returning False keeps this class out of the framework's generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the same text as UniqueDescription. For example a record with code "EXP01" prints as
    ''' "EXP01".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function


    'Represents the unique description of a record, used for logging (Audit Trail)
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder

            If sb.Length > 0 Then
                sb.Append(", ")
            End If

            ' The description is just the code, so audit entries identify a format by
            ' CustomFileFormatCode, the field that ValidateRecordUsingDatabase checks for
            ' uniqueness.
            sb.Append(CustomFileFormatCode)
            Return sb.ToString
        End Get
    End Property


    ''' <summary>
    ''' Names the code column as the member used to find a record. This is the same column that
    ''' GetIdByCode and OpenRecordByCustomFileFormatCode look up by.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.CustomFileFormatCode
        End Get
    End Property

    ''' <summary>
    ''' The primary key field for the class table.
    ''' </summary>
    ''' <remarks>There must be one and only one primary key, and an ID column
    ''' in the data table named the same as the primary key.</remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.CustomFileFormatId
        End Get
    End Property

    ''' <summary>
    ''' Bound lists pair the Id value with the description text. The combo queries further down
    ''' return columns named [ID] and either [Code] or [Description] instead.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.CustomFileFormatId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return FieldNames.CustomFileFormatDescription
        End Get
    End Property

    ''' <summary>
    ''' The name of the database table matched to this object
    ''' </summary>
    ''' <remarks>Override this property if you want a view name or some other source of data other than a table name that maps to this class.</remarks>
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

    Public Overrides Property ID() As Object
        Get
            ' DBNull reads as 0. Zero is also the column default and the key of an unsaved record:
            ' OpenRecord refuses it, and the RecordData setter treats it as new.
            If IsDBNull(mDataRow(FieldNames.CustomFileFormatId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.CustomFileFormatId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull both store DBNull. Any other value is assigned as given, and the
            ' DataRow converts it to the Integer column type or throws.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.CustomFileFormatId) = System.DBNull.Value
            Else
                mDataRow(FieldNames.CustomFileFormatId) = Value
            End If
        End Set
    End Property

    ''' <remarks>Required Field</remarks>
    <System.ComponentModel.DisplayName("Code")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CustomFileFormatCode")>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property CustomFileFormatCode() As String
        Get
            Return CType(mDataRow(FieldNames.CustomFileFormatCode), String)
        End Get
        Set(ByVal Value As String)
            ' VB's Trim returns an empty string for Nothing, so a Nothing code is stored as "" and
            ' then fails ValidateRecord. For example " EXP01 " is stored as "EXP01". The getter
            ' casts straight from the row and relies on the empty-string column default to avoid
            ' DBNull.
            mDataRow(FieldNames.CustomFileFormatCode) = Trim(Value)
        End Set
    End Property

    ''' <remarks>Required Field</remarks>
    <System.ComponentModel.DisplayName("Description")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CustomFileFormatDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property CustomFileFormatDescription() As String
        Get
            Return CType(mDataRow(FieldNames.CustomFileFormatDescription), String)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code, so a description of spaces alone becomes empty and fails
            ' ValidateRecord.
            mDataRow(FieldNames.CustomFileFormatDescription) = Trim(Value)
        End Set
    End Property

    ''' <remarks>Required Field</remarks>
    <System.ComponentModel.DisplayName("File Type")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CustomFileFormatFileTypeId")>
    <Required(ErrorMessage:="File Type is required")>
    <UIHint("DDLCustomFileFormatFileTypes")>
    <RadListFilter(True, 0)>
    Public Property CustomFileFormatFileTypeId() As Integer
        Get
            ' The column default is 0, which ValidateRecord reads as not specified. A new record
            ' therefore cannot be saved until a file type is chosen.
            Return CType(mDataRow(FieldNames.CustomFileFormatFileTypeId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.CustomFileFormatFileTypeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the file type named by CustomFileFormatFileTypeId and keeps it in
    ''' _customFileFormatFileType. The first read creates an empty instance with AddNew. Every read
    ''' then compares the cached ID with the key column: an unchanged key costs no query, a key
    ''' changed to 3 makes the read call OpenRecord(3), and a key of -1 resets the cached object
    ''' with AddNew. The five lookup properties below repeat these steps.
    ''' </summary>
    Public ReadOnly Property CustomFileFormatFileType() As CustomFileFormatFileType
        Get
            If _customFileFormatFileType Is Nothing Then
                _customFileFormatFileType = New CustomFileFormatFileType(mSysArgs, mDbTransaction)
                _customFileFormatFileType.AddNew()
            End If

            With _customFileFormatFileType
                If CInt(.ID) <> CustomFileFormatFileTypeId Then
                    If CustomFileFormatFileTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(CustomFileFormatFileTypeId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _customFileFormatFileType = Nothing
                            ' A failed open drops the cache before throwing, so the next read
                            ' starts again from a fresh instance. The With block keeps its own
                            ' reference to the object, so .ClassNameAsWords still reads it after
                            ' the field has been set to Nothing.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customFileFormatFileType
        End Get
    End Property

    <System.ComponentModel.DisplayName("Specify Column Header In Output File")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "SpecifyColumnHeaderInOutputFile")>
    <UIHint("CheckBox")>
    Public Property SpecifyColumnHeaderInOutputFile() As Boolean
        Get
            ' The column default is False, and the value goes to the database as DbType.Boolean.
            Return CType(mDataRow(FieldNames.SpecifyColumnHeaderInOutputFile), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.SpecifyColumnHeaderInOutputFile) = Value
        End Set
    End Property

    ''' <remarks>Required Field</remarks>
    <System.ComponentModel.DisplayName("Export Source")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CustomFileFormatExportSourceId")>
    <Required(ErrorMessage:="Export Source is required")>
    <UIHint("DDLCustomFileFormatExportSources")>
    <RadListFilter(True, 0)>
    Public Property CustomFileFormatExportSourceId() As Integer
        Get
            ' The column default is -1. ValidateRecord demands a positive value only for export
            ' formats. ValidateRecordUsingDatabase compares this column with its Original DataRow
            ' version to detect a change of export source on a primary file.
            Return CType(mDataRow(FieldNames.CustomFileFormatExportSourceId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.CustomFileFormatExportSourceId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy steps as CustomFileFormatFileType, keyed on
    ''' CustomFileFormatExportSourceId. With the default -1, a read only resets the cached object
    ''' with AddNew.
    ''' </summary>
    Public ReadOnly Property CustomFileFormatExportSource() As CustomFileFormatExportSource
        Get
            If _customFileFormatExportSource Is Nothing Then
                _customFileFormatExportSource = New CustomFileFormatExportSource(mSysArgs, mDbTransaction)
                _customFileFormatExportSource.AddNew()
            End If

            With _customFileFormatExportSource
                If CInt(.ID) <> CustomFileFormatExportSourceId Then
                    If CustomFileFormatExportSourceId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(CustomFileFormatExportSourceId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _customFileFormatExportSource = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customFileFormatExportSource
        End Get
    End Property

    <System.ComponentModel.DisplayName("Deleted Date")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            ' Comparing a DateTime with Nothing compares it with its default value, 1 January
            ' 0001. An unset date is therefore replaced by Constants.EmptyDateValue, the marker
            ' this class uses for a live record.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue

            ' RecordIsDeleted is derived here. Setting any date other than EmptyDateValue marks
            ' the object deleted, and setting EmptyDateValue, as ReActivateRecord does, clears the
            ' flag.
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)

            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default, so it is DBNull in any row that was neither made by
            ' AddNew nor loaded. The getter then returns Nothing, which for DateTime is 1 January
            ' 0001. CreateInsertDbCommand does not send this column, so the in-memory value set by
            ' AddNew is not written by an insert.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), DateTime)
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Holds the row stamp returned by the last load or save. CreateUpdateDbCommand sends
            ' it for the WHERE test, and SaveRecord replaces it with the value the command
            ' returns. A new row's DBNull reads as Nothing.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Excel Sheet Name")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(50)>
    <Required(ErrorMessage:="Excel Sheet Name is required")>
    Public Property ExcelSheetName() As String
        Get
            ' Reads and writes the column named by DISPLAY_FIELDNAME, which is the same text as
            ' FieldNames.ExcelSheetName. The setter trims the value the same way as the code.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <remarks>Required Field</remarks>
    <System.ComponentModel.DisplayName("Type")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CustomFileFormatTypeId")>
    <Required(ErrorMessage:="Type is required")>
    <UIHint("DDLCustomFileFormatTypes")>
    <RadListFilter(True, 0)>
    Public Property CustomFileFormatTypeId() As Integer
        Get
            ' This value selects which ValidateRecord rules apply: the Export value requires an
            ' export source, and the Import value requires an importer. The default 0 fails
            ' validation outright.
            Return CType(mDataRow(FieldNames.CustomFileFormatTypeId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.CustomFileFormatTypeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy steps as CustomFileFormatFileType, keyed on CustomFileFormatTypeId.
    ''' </summary>
    Public ReadOnly Property CustomFileFormatType() As CustomFileFormatType
        Get
            If _customFileFormatType Is Nothing Then
                _customFileFormatType = New CustomFileFormatType(mSysArgs, mDbTransaction)
                _customFileFormatType.AddNew()
            End If

            With _customFileFormatType
                If CInt(.ID) <> CustomFileFormatTypeId Then
                    If CustomFileFormatTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(CustomFileFormatTypeId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _customFileFormatType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customFileFormatType
        End Get
    End Property

    <System.ComponentModel.DisplayName("Row Offset")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "RowOffset")>
    Public Property RowOffset() As Integer
        Get
            ' No range is checked anywhere in this class, so any integer, including a negative
            ' one, is saved as given. The column default is 0.
            Return CType(mDataRow(FieldNames.RowOffset), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.RowOffset) = Value
        End Set
    End Property

    ''' <remarks>Required Field</remarks>
    <System.ComponentModel.DisplayName("Import Method")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CustomFileFormatImportMethodId")>
    <Required(ErrorMessage:="Import Method is required")>
    <UIHint("DDLCustomFileFormatImportMethods")>
    <RadListFilter(True, 0)>
    Public Property CustomFileFormatImportMethodId() As Integer
        Get
            ' The column default is -1, which fails the importer rule in ValidateRecord for import
            ' formats but is accepted for export formats.
            Return CType(mDataRow(FieldNames.CustomFileFormatImportMethodId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.CustomFileFormatImportMethodId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy steps as CustomFileFormatFileType, keyed on
    ''' CustomFileFormatImportMethodId.
    ''' </summary>
    Public ReadOnly Property CustomFileFormatImportMethod() As CustomFileFormatImportMethod
        Get
            If _customFileFormatImportMethod Is Nothing Then
                _customFileFormatImportMethod = New CustomFileFormatImportMethod(mSysArgs, mDbTransaction)
                _customFileFormatImportMethod.AddNew()
            End If

            With _customFileFormatImportMethod
                If CInt(.ID) <> CustomFileFormatImportMethodId Then
                    If CustomFileFormatImportMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(CustomFileFormatImportMethodId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _customFileFormatImportMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customFileFormatImportMethod
        End Get
    End Property

    ''' <remarks>Required Field</remarks>
    <System.ComponentModel.DisplayName("Invoice Type")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CustomFileFormatInvoiceTypeId")>
    <Required(ErrorMessage:="Invoice Type is required")>
    <UIHint("DDLCustomFileFormatInvoiceTypes")>
    <RadListFilter(True, 0)>
    Public Property CustomFileFormatInvoiceTypeId() As Integer
        Get
            ' The column default is -1, and ValidateRecord has no rule for this field. A record
            ' can therefore be saved with -1 here whatever its type.
            Return CType(mDataRow(FieldNames.CustomFileFormatInvoiceTypeId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.CustomFileFormatInvoiceTypeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy steps as CustomFileFormatFileType, keyed on
    ''' CustomFileFormatInvoiceTypeId.
    ''' </summary>
    Public ReadOnly Property CustomFileFormatInvoiceType() As CustomFileFormatInvoiceType
        Get
            If _customFileFormatInvoiceType Is Nothing Then
                _customFileFormatInvoiceType = New CustomFileFormatInvoiceType(mSysArgs, mDbTransaction)
                _customFileFormatInvoiceType.AddNew()
            End If

            With _customFileFormatInvoiceType
                If CInt(.ID) <> CustomFileFormatInvoiceTypeId Then
                    If CustomFileFormatInvoiceTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(CustomFileFormatInvoiceTypeId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _customFileFormatInvoiceType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customFileFormatInvoiceType
        End Get
    End Property

    <System.ComponentModel.DisplayName("Ignore Last Rows")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "IgnoreLastRows")>
    Public Property IgnoreLastRows() As Integer
        Get
            ' The column default is 0, and no range is checked before saving.
            Return CType(mDataRow(FieldNames.IgnoreLastRows), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.IgnoreLastRows) = Value
        End Set
    End Property

    ''' <remarks>Required Field</remarks>
    <System.ComponentModel.DisplayName("Sort Order")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "SortOrder")>
    <Required(ErrorMessage:="Sort Order is required")>
    Public Property SortOrder() As Integer
        Get
            ' Orders the child formats under one primary. ValidateRecordUsingDatabase rejects a
            ' SortOrder already used by another record with the same PrimaryFileId, and
            ' FetchChildrenDataTableFromPrimaryFileId sorts by it. The column default is 0.
            Return CType(mDataRow(FieldNames.SortOrder), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.SortOrder) = Value
        End Set
    End Property

    ''' <remarks>Required Field</remarks>
    <System.ComponentModel.DisplayName("Primary File")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PrimaryFileId")>
    <Required(ErrorMessage:="Primary File is required")>
    <UIHint("DDLCustomFileFormats")>
    <RadListFilter(True, 0)>
    Public Property PrimaryFileId() As Integer
        Get
            ' -1, the column default, marks a format with no primary file. Any other value is the
            ' CustomFileFormatId of the primary it belongs to. ValidateRecord and
            ' ValidateRecordUsingDatabase both choose their rules with this -1 test.
            Return CType(mDataRow(FieldNames.PrimaryFileId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PrimaryFileId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy steps as the other lookups, but the cached object is another
    ''' CustomFileFormat with its own DataRow and its own caches. Reading PrimaryFile.PrimaryFile
    ''' therefore walks one record further each step. A PrimaryFileId of -1 only resets the cache.
    ''' </summary>
    Public ReadOnly Property PrimaryFile() As CustomFileFormat
        Get
            If _primaryFile Is Nothing Then
                _primaryFile = New CustomFileFormat(mSysArgs, mDbTransaction)
                _primaryFile.AddNew()
            End If

            With _primaryFile
                If CInt(.ID) <> PrimaryFileId Then
                    If PrimaryFileId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(PrimaryFileId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _primaryFile = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _primaryFile
        End Get
    End Property

    <System.ComponentModel.DisplayName("Secondary Export Source")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CustomFileFormatSecondaryExportSourceId")>
    <UIHint("DDLCustomFileFormatSecondaryExportSources")>
    <RadListFilter(True, 0)>
    Public Property CustomFileFormatSecondaryExportSourceId() As Integer
        Get
            ' The column default is -1. ValidateRecord has no rule for this field.
            Return CType(mDataRow(FieldNames.CustomFileFormatSecondaryExportSourceId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.CustomFileFormatSecondaryExportSourceId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy steps as CustomFileFormatFileType, keyed on
    ''' CustomFileFormatSecondaryExportSourceId.
    ''' </summary>
    Public ReadOnly Property CustomFileFormatSecondaryExportSource() As CustomFileFormatSecondaryExportSource
        Get
            If _customFileFormatSecondaryExportSource Is Nothing Then
                _customFileFormatSecondaryExportSource = New CustomFileFormatSecondaryExportSource(mSysArgs, mDbTransaction)
                _customFileFormatSecondaryExportSource.AddNew()
            End If

            With _customFileFormatSecondaryExportSource
                If CInt(.ID) <> CustomFileFormatSecondaryExportSourceId Then
                    If CustomFileFormatSecondaryExportSourceId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(CustomFileFormatSecondaryExportSourceId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _customFileFormatSecondaryExportSource = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customFileFormatSecondaryExportSource
        End Get
    End Property

    Public ReadOnly Property CustomerGroups() As List(Of CustomerGroup)
        Get
            ' Queries afresh on every read, with no caching. The key is CInt(ID), so an unsaved
            ' record asks for the children of 0. The date argument is this record's
            ' CreatedDateTime, whereas ReActivateChildRecords calls the same list method with the
            ' parent's adjusted deletion date.
            Dim myCustomerGroup As New CustomerGroup(mSysArgs, mDbTransaction)
            Return myCustomerGroup.ListAsCustomerGroupsByCustomFileFormatId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property CustomFileFormatMappings() As List(Of CustomFileFormatMapping)
        Get
            ' Builds a fresh list of mapping objects on each read, keyed on CInt(ID) and
            ' CreatedDateTime like CustomerGroups.
            Dim myCustomFileFormatMapping As New CustomFileFormatMapping(mSysArgs, mDbTransaction)
            Return myCustomFileFormatMapping.ListAsCustomFileFormatMappingsByCustomFileFormatId(CInt(ID), CreatedDateTime)
        End Get
    End Property


    Public ReadOnly Property TransportCompanys() As List(Of TransportCompany)
        Get
            ' Builds a fresh list of transport companies on each read, keyed on CInt(ID) and
            ' CreatedDateTime like CustomerGroups.
            Dim myTransportCompany As New TransportCompany(mSysArgs, mDbTransaction)
            Return myTransportCompany.ListAsTransportCompanysByCustomFileFormatId(CInt(ID), CreatedDateTime)
        End Get
    End Property


    ''' <summary>
    ''' Resets the object to a blank new record. CreateDataRow yields a row carrying the
    ''' mDataTableInit defaults. The creation time then comes from the local clock, not the server,
    ''' and DeletedDate is set to EmptyDateValue. mbIsNew together with OldId 0 makes the next
    ''' SaveRecord insert.
    ''' </summary>
    Public Overrides Sub AddNew()
        'Add any initialization after the DataRow 

        mbIsNew = True
        OldId = 0 'Set this to nothing if you have a string ID e.g. StaffInitials
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        'Initialise your variables here
        mDataRow(FieldNames.CreatedDateTime) = System.DateTime.Now

        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub
    ''' <summary>
    ''' Keeps every copied column but zeroes the key and marks the object new, so the next
    ''' SaveRecord inserts a new row and takes its Id from SCOPE_IDENTITY. CreatedDateTime and
    ''' DeletedDate stay as copied. The copied code meets the code uniqueness check in
    ''' ValidateRecordUsingDatabase unless it is changed first.
    ''' </summary>
    Public Overrides Sub Clone()
        'Add any initialization after the DataRow is cloned e.g new primary key
        'Clear deleted flag,set IsNew flag, etc 
        'If you wish this record to be different from the record it was cloned from
        mbIsNew = True
        OldId = 0 'Set this to nothing if you have a string ID e.g. StaffInitials

        mDataRow(FieldNames.CustomFileFormatId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Any other value goes through CType to Integer, so
        ' Nothing becomes 0 and a non-numeric string throws before the Id-only filter is built.
        If IsDBNull(value) Then Return False
        Dim myFilterArgs As New FilterArguments

        With myFilterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With

        Return RecordExists(myFilterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a blank row from its own DataTable, so the column defaults
        ' of mDataTableInit are available. Both rows and the full ToArray column list then go to
        ' the base overload.
        Dim tempDataRow As DataRow = New CustomFileFormat(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, tempDataRow, FieldNames.ToArray())
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Int32
        ' Delegates the lookup by code to the generic base method, typed as Int32 to match the key
        ' column.
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' Id 0, and Nothing, which CType also turns into 0, return a Warning result without
        ' touching the database, since 0 is the key of an unsaved record. Any other value is
        ' opened through OpenRecordByFilterArguments with an Id-only filter.
        If CType(value, Integer) = 0 Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        End If

        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With

        Return OpenRecordByFilterArguments(myFilterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    'Open by key other than Id (as specified in the FilterArguments function Name parameter)
    Public Function OpenRecordByCustomFileFormatCode(ByVal customFileFormatCode As String) As IMethodResult

        ' Matches the code exactly, as sent by the AnsiString code filter. The argument is not
        ' trimmed here, so " EXP01" will not find a code stored as "EXP01" by the trimming setter.
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .CustomFileFormatCode("=") = customFileFormatCode
        End With

        Return OpenRecordByFilterArguments(myFilterArgs)
    End Function

    'Determine if a record exists based on a value other than ID (as specified in the FilterArguments function Name parameter)
    Public Function RecordExistsForCustomFileFormatCode(ByVal customFileFormatCode As String) As Boolean

        ' Asks the same question as the code uniqueness rule in ValidateRecordUsingDatabase, but
        ' without excluding the current record's own Id.
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .CustomFileFormatCode("=") = customFileFormatCode
        End With

        Return RecordExists(myFilterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim myMethodResult As IMethodResult

        Dim mySaveResult As IMethodResult = New Torvovia.Core.MethodResult
        Dim myIsInserting As IObjectEvents.zalbeRexAction
        ' The action is fixed before saving because a successful insert clears mbIsNew. Both the
        ' audit and the broadcast still need to know whether the row was inserted or updated.
        If mbIsNew Then
            myIsInserting = IObjectEvents.zalbeRexAction.Inserting
        Else
            myIsInserting = IObjectEvents.zalbeRexAction.Updating
        End If

        ' Web service and RWA clients hand the whole save to DalvaVanProvider. ValidateRecord
        ' and ValidateRecordUsingDatabase are not called on this branch.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, _
                    ISystemArguments.ClientTypeIndex.RWAService

                Dim myResult As New MethodResult
                ' The provider performs the whole save. On success the event is broadcast with the
                ' current ID if requested, and the result is Success. Otherwise the result is
                ' Failed, carrying whatever error text the provider left in myResult.ErrorMessage.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(myIsInserting, ID)
                    End If
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                myMethodResult = myResult

            Case Else

                ' Each local save starts with ReOpenRequired False. It turns True only when an
                ' update touches no row because the stored stamp has moved on.
                ReOpenRequired = False
                ' Field rules and database rules are gathered into one list, so a user sees every
                ' problem at once. Any entry stops the save before a command is built.
                Dim errorList As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errorList)
                ' With no errors and no changes, the save returns Success without writing, so
                ' saving an untouched record costs only the validation queries.
                If errorList.Count > 0 Then
                    myMethodResult = New MethodResult(errorList)

                ElseIf Not HasChanges Then
                    'If nothing was modified, there is no row to save, just return
                    myMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Try
                        ' Builds either the INSERT or the UPDATE, depending on mbIsNew, with all
                        ' parameters attached. ExecuteNonQuery counts the rows changed by that
                        ' statement; the trailing SELECT does not count. An update whose held
                        ' stamp is stale therefore yields 0, and Modified is returned before any
                        ' state below changes.
                        Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            'Will return 0 if: another user has updated this record, (check IsTimeStampCurrent)
                            ReOpenRequired = True
                            myMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Modified)
                            Return myMethodResult
                        End If

                        ' After an insert, the new identity arrives in the ReturnId output
                        ' parameter and becomes the row key. Insert and update both return the
                        ' row's current stamp. Storing it is required: without it, the next update
                        ' from this object would fail the stamp test.
                        If mbIsNew Then mDataRow(FieldNames.CustomFileFormatId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

                        ' The audit is written before AcceptChanges, while the DataRow still holds
                        ' both its original and its current versions.
                        SaveRecordAudit(myIsInserting)

                        ' AcceptChanges turns the saved values into the row's Original version.
                        ' The export source check in ValidateRecordUsingDatabase reads that
                        ' version, so after this it compares against the last saved state.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(myIsInserting, ID)
                        End If

                        ' OldId is updated only after success because CreateUpdateDbCommand uses
                        ' it as @WhereId. Clearing mbIsNew makes the next save an update of this
                        ' row.
                        OldId = ID
                        mbIsNew = False
                        mySaveResult.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        ' Any exception becomes a failed MethodResult that carries it, so callers
                        ' receive a result instead of a throw. ReOpenRequired stays False on this
                        ' path.
                        mySaveResult = New MethodResult("Error Saving Custom File Format", ex)
                    End Try
                    myMethodResult = mySaveResult
                End If
        End Select

        Return myMethodResult
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim retVal As IMethodResult

        ' Service clients hand the whole checked-list update to the provider. Local clients
        ' process checkedValues first and then unCheckedValues, and return the first failing
        ' result at once. Work already done for earlier values is not undone by this method.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, _
                    ISystemArguments.ClientTypeIndex.RWAService
                Dim myResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myResult.ErrorMessage) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                retVal = myResult

            Case Else

                Dim myId As Integer = CType(parentId, Integer)

                'create a filter argument with extra properties as required
                Dim myFilterArgs As New FilterArguments

                With myFilterArgs

                    'Add records in CheckedValues that do not exist
                    For Each value As Integer In checkedValues
                        .ClearFilterParameters()
                        If Not RecordExists(myFilterArgs) Then
                            AddNew()
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                    'Delete any records in UnCheckedValues that do exist
                    For Each value As Integer In unCheckedValues
                        ' Each unchecked value is matched by Id alone. If a record exists,
                        ' EnforceDelete is turned on for this object and the delete runs through
                        ' the filter without broadcasting, with warnings ignored. EnforceDelete
                        ' remains set after the loop, which affects later DeleteRecord and
                        ' GetDeleteFilterArguments calls on this object.
                        .ClearFilterParameters()
                        .Id("=") = value
                        If RecordExists(myFilterArgs) Then
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(myFilterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With

                retVal = New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
        Return retVal
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement shape follows mbIsNew, while bIsInsert only decides how the ConcurTimeStamp
    ''' parameter is added. SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            'Insert
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            'Update
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim mySqlInsertStmt As New StringBuilder

        ' The column list and the VALUES list pair up by position, fifteen entries each. The
        ' identity key, CreatedDateTime and ConcurTimeStamp are left out, so the database supplies
        ' those.
        mySqlInsertStmt.Append("INSERT INTO " & TABLE_NAME & "(")
        mySqlInsertStmt.Append(FieldNames.CustomFileFormatCode)
        mySqlInsertStmt.Append(", " & FieldNames.CustomFileFormatDescription)
        mySqlInsertStmt.Append(", " & FieldNames.CustomFileFormatFileTypeId)
        mySqlInsertStmt.Append(", " & FieldNames.SpecifyColumnHeaderInOutputFile)
        mySqlInsertStmt.Append(", " & FieldNames.CustomFileFormatExportSourceId)
        mySqlInsertStmt.Append(", " & FieldNames.DeletedDate)
        mySqlInsertStmt.Append(", " & DISPLAY_FIELDNAME)
        mySqlInsertStmt.Append(", " & FieldNames.CustomFileFormatTypeId)
        mySqlInsertStmt.Append(", " & FieldNames.RowOffset)
        mySqlInsertStmt.Append(", " & FieldNames.CustomFileFormatImportMethodId)
        mySqlInsertStmt.Append(", " & FieldNames.CustomFileFormatInvoiceTypeId)
        mySqlInsertStmt.Append(", " & FieldNames.IgnoreLastRows)
        mySqlInsertStmt.Append(", " & FieldNames.SortOrder)
        mySqlInsertStmt.Append(", " & FieldNames.PrimaryFileId)
        mySqlInsertStmt.Append(", " & FieldNames.CustomFileFormatSecondaryExportSourceId)

        mySqlInsertStmt.Append(") VALUES(")

        mySqlInsertStmt.Append(" @CustomFileFormatCode")
        mySqlInsertStmt.Append(", @CustomFileFormatDescription")
        mySqlInsertStmt.Append(", @CustomFileFormatFileTypeId")
        mySqlInsertStmt.Append(", @SpecifyColumnHeaderInOutputFile")
        mySqlInsertStmt.Append(", @CustomFileFormatExportSourceId")
        mySqlInsertStmt.Append(", @DeletedDate")
        mySqlInsertStmt.Append(", @ExcelSheetName")
        mySqlInsertStmt.Append(", @CustomFileFormatTypeId")
        mySqlInsertStmt.Append(", @RowOffset")
        mySqlInsertStmt.Append(", @CustomFileFormatImportMethodId")
        mySqlInsertStmt.Append(", @CustomFileFormatInvoiceTypeId")
        mySqlInsertStmt.Append(", @IgnoreLastRows")
        mySqlInsertStmt.Append(", @SortOrder")
        mySqlInsertStmt.Append(", @PrimaryFileId")
        mySqlInsertStmt.Append(", @CustomFileFormatSecondaryExportSourceId")

        ' The trailing SELECT runs in the same batch, so SCOPE_IDENTITY() still refers to this
        ' INSERT. It copies the new key into @ReturnId and the new row's ConcurTimeStamp into the
        ' output parameter of the same name.
        mySqlInsertStmt.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE CustomFileFormatId= SCOPE_IDENTITY()")

        'Create and return the InsertDbCommand
        Return myDb.GetSqlStringCommand(mySqlInsertStmt.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim mySqlUStmt As New StringBuilder

        ' The row is found through @WhereId, which is OldId and not the current ID, so it matches
        ' the key the record was loaded or last saved under. The added stamp condition makes a
        ' stale update touch no row, which SaveRecord reports as Modified. The following SELECT
        ' echoes the key into @ReturnId and reads the stamp back into the in-out parameter.
        mySqlUStmt.Append("UPDATE " & TABLE_NAME & " SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet. Every placeholder it contains
        ' must exist among the parameters added in SaveRecordDbCommandCreateAddParameters, or the
        ' command fails at execution.
        mySqlUStmt.Append(SaveRecordUpdateSQLGet)
        mySqlUStmt.Append(" WHERE CustomFileFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySqlUStmt.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE CustomFileFormatId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(mySqlUStmt.ToString)
        ' WhereId is added only for updates. The INSERT text has no @WhereId placeholder.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names match the @ placeholders of both statements; the sheet-name parameter is
        ' named by DISPLAY_FIELDNAME, which is the same text. Values come from the typed
        ' properties, so codes and descriptions go out trimmed, and a live record sends
        ' EmptyDateValue as its DeletedDate.
        myDb.AddInParameter(myDbCommand, "CustomFileFormatCode", DbType.String, CustomFileFormatCode)
        myDb.AddInParameter(myDbCommand, "CustomFileFormatDescription", DbType.String, CustomFileFormatDescription)
        myDb.AddInParameter(myDbCommand, "CustomFileFormatFileTypeId", DbType.Int32, CustomFileFormatFileTypeId)
        myDb.AddInParameter(myDbCommand, "SpecifyColumnHeaderInOutputFile", DbType.Boolean, SpecifyColumnHeaderInOutputFile)
        myDb.AddInParameter(myDbCommand, "CustomFileFormatExportSourceId", DbType.Int32, CustomFileFormatExportSourceId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, ExcelSheetName)
        myDb.AddInParameter(myDbCommand, "CustomFileFormatTypeId", DbType.Int32, CustomFileFormatTypeId)
        myDb.AddInParameter(myDbCommand, "RowOffset", DbType.Int32, RowOffset)
        myDb.AddInParameter(myDbCommand, "CustomFileFormatImportMethodId", DbType.Int32, CustomFileFormatImportMethodId)
        myDb.AddInParameter(myDbCommand, "CustomFileFormatInvoiceTypeId", DbType.Int32, CustomFileFormatInvoiceTypeId)
        myDb.AddInParameter(myDbCommand, "IgnoreLastRows", DbType.Int32, IgnoreLastRows)
        myDb.AddInParameter(myDbCommand, "SortOrder", DbType.Int32, SortOrder)
        myDb.AddInParameter(myDbCommand, "PrimaryFileId", DbType.Int32, PrimaryFileId)
        myDb.AddInParameter(myDbCommand, "CustomFileFormatSecondaryExportSourceId", DbType.Int32, CustomFileFormatSecondaryExportSourceId)

        Dim myParam As System.Data.SqlClient.SqlParameter

        ' This parameter is added directly on the SqlCommand, so the cast needs a SQL Server
        ' command beneath the Enterprise Library Database; any other command type throws
        ' InvalidCastException. For an insert it is output only. For an update it carries the held
        ' stamp in for the WHERE test and brings the new stamp back out.
        myParam = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            myParam.Direction = ParameterDirection.Output
        Else
            myParam.Direction = ParameterDirection.InputOutput
            myParam.Value = ConcurTimeStamp
        End If

        ' ReturnId is added for both statements, but SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        'Code must be unique
        Dim myFilterArgs As New FilterArguments
        ' Code uniqueness: counts other records (Id <> this Id) with the same code. A new record
        ' has Id 0, so every record with that code counts against it.
        With myFilterArgs
            .ClearFilterParameters()
            .CustomFileFormatCode("=") = CustomFileFormatCode
            .Id("<>") = CInt(ID)
            If RecordCount(myFilterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.CustomFileFormatCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With


        ' Concurrency is checked during validation as well as in the UPDATE's WHERE clause. A
        ' stale edit of an existing record is therefore reported with ConcurrencyErrorMessage
        ' alongside any other errors.
        If Not IsTimeStampCurrent() Then
            'Add Error message
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

        ' These rules apply to a child format, one whose PrimaryFileId is not -1. First, it must
        ' not itself be a primary. For example, if format 20 has PrimaryFileId 12, format 12
        ' cannot take PrimaryFileId 5. For a new record CInt(Me.ID) is 0, so the count is of
        ' records whose PrimaryFileId is 0.
        If PrimaryFileId <> -1 Then
            With myFilterArgs
                .ClearFilterParameters()
                .PrimaryFileId("=") = CInt(Me.ID)
                If RecordCount(myFilterArgs) > 0 Then
                    errors.Add(New ValidateRecordResult(FieldNames.PrimaryFileId, "Export File has already been assigned as a primary file, cannot create as a child file"))
                End If

            End With

            ' Second, sort orders are unique among siblings. With format 12 saved under
            ' PrimaryFileId 5 with SortOrder 2, format 13 asking for PrimaryFileId 5 and SortOrder
            ' 2 gets the SortOrder error, while SortOrder 3 passes. The Id <> condition stops a
            ' record from clashing with itself when saved again.
            With myFilterArgs
                .ClearFilterParameters()
                .PrimaryFileId("=") = PrimaryFileId
                .SortOrder("=") = SortOrder
                .Id("<>") = CInt(ID)
                If RecordCount(myFilterArgs) > 0 Then
                    errors.Add(New ValidateRecordResult(FieldNames.SortOrder, "Sort order is being used by an existing Export File. Please select a different number for sort ordering"))
                End If
            End With
        End If

        ' When the export source has changed, counts files that name this one as their
        ' primary, and attaches the error to the export source field.
        ' FetchListForPrimaryFileComboControl only offers primaries that share the child's
        ' export source.
        If PrimaryFileId = -1 AndAlso mDataRow.HasVersion(DataRowVersion.Original) AndAlso CInt(mDataRow(FieldNames.CustomFileFormatExportSourceId, DataRowVersion.Original)) <> CustomFileFormatExportSourceId Then
            ' HasVersion(Original) is False for a row without an Original version, such as one
            ' built by AddNew. AndAlso then skips the Original read, which would otherwise throw.
            ' Example: primary 12 moved from export source 3 to 4 while formats 20 and 21 name it
            ' as primary gets "currently assigned to 2 File Format record(s)".
            With myFilterArgs
                .ClearFilterParameters()
                .PrimaryFileId("=") = CInt(Me.ID)
                Dim myCount As Integer = RecordCount(myFilterArgs)
                If myCount > 0 Then
                    errors.Add(New ValidateRecordResult(FieldNames.CustomFileFormatExportSourceId, "File Format is currently assigned to " & myCount & " File Format record(s), cannot alter Export Source"))
                End If
            End With
        End If


    End Sub

    ''' <summary>
    ''' Passes the key the record was loaded under (OldId) and the stamp held in memory to the base
    ''' overload. Using OldId keeps the check on the stored row even if ID was edited in memory.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'A 1 column primary key does not have a ConcurTimeStamp column so skip check
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(myFilterArgs)
    End Function

    ''' <summary>
    ''' Tries to Deletes a not new record 
    ''' </summary>
    ''' <param name="value">Value.</param>
    ''' <param name="broadCastEvents">True to send a broadcast event to other windows/screens/reports</param>
    ''' <param name="ignoreWarnings">Ignore warnings when deleting the record</param>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' value.Equals(0) is True only for a boxed Integer 0. A Long 0 or the string "0" passes
        ' this test and reaches OpenRecord, and a Nothing value throws here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.CustomFileFormatId & " has not been specified.")
        End If

        ' Web service and RWA clients hand the delete to DalvaVanProvider. Other clients check
        ' dependants, delete mappings, tag the record, then audit, in that order.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, _
                    ISystemArguments.ClientTypeIndex.RWAService

                Dim myResult As IMethodResult = New MethodResult
                ' The provider performs the delete, and this object's EnforceDelete and the
                ' ignoreWarnings flag are passed to it. The Deleting event is broadcast only when
                ' the provider succeeds and broadCastEvents is set.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleting, value)
                    End If
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return myResult

            Case Else

                Try
                    ' OpenRecord loads the target into this object and replaces whatever row it
                    ' held. Every later step, including the audit, works on that loaded record.
                    Dim myResult As IMethodResult = OpenRecord(value)

                    ' A record whose DeletedDate is already before the server's current date
                    ' counts as deleted. Success is then returned with no further work, unless
                    ' EnforceDelete is set. The comparison uses the server clock from
                    ' GetServerDate, not the local one.
                    If myResult.Result = IMethodResult.MethodResultStatus.Success AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult

                    ' Dependency checks run with warnings ignored, so only blocking errors stop
                    ' the delete here.
                    myResult = DeleteRecordOK(value, True)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult

                    'Delete child records
                    myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult

                    'Tag record as deleted
                    Dim myFilterArgs As New FilterArguments
                    With myFilterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    ' Child mappings have already been removed when this runs. The base
                    ' CreateDeleteDbCommand builds the command for this record from an Id-only
                    ' filter.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(myFilterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    ' The in-memory flag, the audit and the broadcast all follow the database
                    ' command. Listeners therefore hear of the delete only after it has run.
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleting, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' SQL Server reports a constraint conflict as error number 547. That case gets
                    ' the foreign-key wording from CoreApplication, and every other exception gets
                    ' a message naming ClassNameToText.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function


    ''' <summary>
    ''' Checks if a record is allowed to be deleted
    ''' </summary>
    ''' <param name="value">Value.</param>
    ''' <param name="ignoreWarnings">True to ignore warnings</param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks>Checks if a record exists that references the current class item as a foreign key before delete is allowed</remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as Warning and becomes Success only when nothing blocks the delete.
        ' For service clients the provider fills in the error and warning text, and its Boolean
        ' chooses between Success and Warning.
        Dim myMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Warning)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, _
                    ISystemArguments.ClientTypeIndex.RWAService

                Dim myResult As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myMethodResult.ErrorMessage, myMethodResult.WarningMessage, ignoreWarnings)
                If myResult Then
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Warning
                End If
                Return myMethodResult

            Case Else
                'DeleteRecordOK will check if the table has any dependancies linked by a Foreign Key that would prevent it's deletion
                Dim myTableClassNameText As String = ClassNameAsWords

                'Check CustomerGroup
                Dim myCustomerGroup As New CustomerGroup(mSysArgs, mDbTransaction)
                ' Each dependant type is counted for this Id with DateTime.Now as the date
                ' argument, and each non-zero count appends one line. Example: two customer groups
                ' and one transport company give two lines, "Custom File Format is currently
                ' assigned to 2 ... record(s), cannot delete" and one for the transport company,
                ' and a Warning result.
                Dim myCustomerGroupCount As Integer = myCustomerGroup.RecordCountByCustomFileFormatId(CInt(value), DateTime.Now)
                If myCustomerGroupCount > 0 Then
                    myMethodResult.ErrorMessage &= myTableClassNameText & " is currently assigned to " & myCustomerGroupCount & " " & myCustomerGroup.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check CustomFileFormatMapping
                Dim myCustomFileFormatMapping As New CustomFileFormatMapping(mSysArgs, mDbTransaction)
                Dim myCustomFileFormatMappingCount As Integer = myCustomFileFormatMapping.RecordCountByCustomFileFormatId(CInt(value), DateTime.Now)
                If myCustomFileFormatMappingCount > 0 Then
                    myMethodResult.ErrorMessage &= myTableClassNameText & " is currently assigned to " & myCustomFileFormatMappingCount & " " & myCustomFileFormatMapping.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check TransportCompany
                Dim myTransportCompany As New TransportCompany(mSysArgs, mDbTransaction)
                Dim myTransportCompanyCount As Integer = myTransportCompany.RecordCountByCustomFileFormatId(CInt(value), DateTime.Now)
                If myTransportCompanyCount > 0 Then
                    myMethodResult.ErrorMessage &= myTableClassNameText & " is currently assigned to " & myTransportCompanyCount & " " & myTransportCompany.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If
                ' Any error text blocks the delete, whatever ignoreWarnings says. With no errors
                ' and ignoreWarnings set, a new Success result is returned.
                If Len(myMethodResult.ErrorMessage) > 0 Then
                    Return myMethodResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(myMethodResult.WarningMessage) > 0 Then
                    Return myMethodResult
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Success
                    Return myMethodResult
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands a fresh CustomFileFormat to the base overload, together with the Ids and the
        ' broadcast, warning and enforced-delete flags unchanged.
        Return DeleteRecordsByIds(New CustomFileFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter holds only what its constructor adds, the default DeletedDate parameter. The
        ' delete therefore has no key condition; events are not broadcast and warnings are not
        ' ignored.
        Dim myFilterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(myFilterArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete the CustomFileFormatMappings of this record.
    ''' </summary>
    ''' <param name="value">Primary key value of parent Table to delete</param>
    ''' <remarks>Deletes dependant records.</remarks>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try
            ' Only mappings are deleted as children. Customer groups and transport companies are
            ' left alone here; DeleteRecordOK refuses the delete while any of them exist.
            ' EnforceDelete is copied across so that an enforced parent delete also reaches the
            ' mapping object as enforced.
            Dim myCustomFileFormatMapping As New CustomFileFormatMapping(mSysArgs, mDbTransaction)
            myCustomFileFormatMapping.EnforceDelete = EnforceDelete

            Dim myResult As IMethodResult = myCustomFileFormatMapping.DeleteRecordsByCustomFileFormatId(CInt(value), broadCastEvents, ignoreWarnings)
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myResult
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try

    End Function

    ''' <summary>
    ''' Every new FilterArguments adds the default DeletedDate parameter in its constructor. When
    ''' EnforceDelete is set, ClearFilterParameters is called on it before the caller adds its
    ''' single field condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim myFilterArgs As New FilterArguments
        If EnforceDelete = True Then
            myFilterArgs.ClearFilterParameters()
        End If
        Return myFilterArgs
    End Function

    Public Function DeleteRecordsByCustomFileFormatFileTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes through the base DeleteRecordsByFilterArguments every format whose file type
        ' equals value. The broadcast and warning flags pass straight through.
        Dim myFilterArgs As FilterArguments = GetDeleteFilterArguments()
        With myFilterArgs
            .CustomFileFormatFileTypeId("=") = value
        End With
        Return DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomFileFormatExportSourceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every format on the given export source, using the same filter rules as the
        ' file-type variant.
        Dim myFilterArgs As FilterArguments = GetDeleteFilterArguments()
        With myFilterArgs
            .CustomFileFormatExportSourceId("=") = value
        End With
        Return DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomFileFormatTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every format of the given type, either import or export, through the shared
        ' delete filter.
        Dim myFilterArgs As FilterArguments = GetDeleteFilterArguments()
        With myFilterArgs
            .CustomFileFormatTypeId("=") = value
        End With
        Return DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomFileFormatImportMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every format that uses the given importer, through the shared delete filter.
        Dim myFilterArgs As FilterArguments = GetDeleteFilterArguments()
        With myFilterArgs
            .CustomFileFormatImportMethodId("=") = value
        End With
        Return DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomFileFormatInvoiceTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every format that uses the given invoice type, through the shared delete filter.
        Dim myFilterArgs As FilterArguments = GetDeleteFilterArguments()
        With myFilterArgs
            .CustomFileFormatInvoiceTypeId("=") = value
        End With
        Return DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPrimaryFileId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Matches the child formats of one primary by their PrimaryFileId. The primary row itself
        ' is not matched by this condition.
        Dim myFilterArgs As FilterArguments = GetDeleteFilterArguments()
        With myFilterArgs
            .PrimaryFileId("=") = value
        End With
        Return DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomFileFormatSecondaryExportSourceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every format whose secondary export source equals value, through the shared
        ' delete filter.
        Dim myFilterArgs As FilterArguments = GetDeleteFilterArguments()
        With myFilterArgs
            .CustomFileFormatSecondaryExportSourceId("=") = value
        End With
        Return DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' ReActivateRecord is used to restore a deleted record and all of it's child records.
    ''' </summary>
    ''' <param name="value">Value.</param>
    Public Overrides Sub ReActivateRecord(value As Object)
        'If record has DeletedDate then Set DeletedDate to empty date and save
        If FieldNames.DeletedDate.Length <> 0 Then
            ' A separate instance is opened and saved, so this object's own row is left untouched.
            ' Its SaveRecord runs full validation, so a restore can fail, for example on the code
            ' uniqueness rule, and then throws ApplicationException with the save's error text.
            Dim myParent As New CustomFileFormat(mSysArgs, mDbTransaction)
            Dim myResult As IMethodResult = myParent.OpenRecord(value)
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(myResult.ErrorMessage)
            End If
            ' The parent's deletion time minus one minute is kept before the date is cleared, and
            ' it is passed to the child list calls. A parent deleted at 10:30:00 passes 10:29:00.
            Dim originalDeletedDate As DateTime = myParent.DeletedDate.AddMinutes(-1)
            myParent.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            myResult = myParent.SaveRecord()
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(myResult.ErrorMessage)
            End If
            'ReActivate Child Records
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' ReActivate Child Records deleted since the original parent delete date, when the parent was restored.
    ''' </summary>
    ''' <param name="value">Value.</param>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
        'ReActivate CustomerGroup records deleted with original parent record delete 
        Dim myCustomerGroup As New CustomerGroup(mSysArgs, mDbTransaction)
        ' For each child type, the list call receives the parent's Id and the adjusted date, and
        ' every child returned is restored through its own ReActivateRecord, called with its own
        ' ID.
        Dim myCustomerGroups As List(Of CustomerGroup) = myCustomerGroup.ListAsCustomerGroupsByCustomFileFormatId(CInt(value), originalDeletedDate)
        For Each myChild As CustomerGroup In myCustomerGroups
            myChild.ReActivateRecord(myChild.ID)
        Next

        'ReActivate CustomFileFormatMapping records deleted with original parent record delete 
        Dim myCustomFileFormatMapping As New CustomFileFormatMapping(mSysArgs, mDbTransaction)
        Dim myCustomFileFormatMappings As List(Of CustomFileFormatMapping) = myCustomFileFormatMapping.ListAsCustomFileFormatMappingsByCustomFileFormatId(CInt(value), originalDeletedDate)
        For Each myChild As CustomFileFormatMapping In myCustomFileFormatMappings
            myChild.ReActivateRecord(myChild.ID)
        Next

        'ReActivate TransportCompany records deleted with original parent record delete 
        Dim myTransportCompany As New TransportCompany(mSysArgs, mDbTransaction)
        Dim myTransportCompanys As List(Of TransportCompany) = myTransportCompany.ListAsTransportCompanysByCustomFileFormatId(CInt(value), originalDeletedDate)
        For Each myChild As TransportCompany In myTransportCompanys
            myChild.ReActivateRecord(myChild.ID)
        Next
    End Sub

#End Region

#Region "Fetch Functions"

    ''' <summary>
    ''' Retrieves a list of CustomFileFormat objects.
    ''' </summary>
    ''' <returns>An IQueryable of CustomFileFormat objects or a null reference if the query failed</returns>
    ''' <remarks>This function <b>DOES NOT</b> filter on the <i>DeletedDate</i></remarks>
    Public Function CustomFileFormats() As IQueryable(Of CustomFileFormat)
        Return CustomFileFormats(New FilterArguments)
    End Function

    Private Function CustomFileFormats(ByVal filterArgs As IFilterArguments) As IQueryable(Of CustomFileFormat)
        ' Runs the full-column select and wraps each row in its own CustomFileFormat through
        ' OpenRecordByDataRow, sharing this object's mSysArgs and transaction. The result is an
        ' array-backed IQueryable, so LINQ operators applied by callers run in memory over rows
        ' already fetched, not as SQL.
        Dim myList As New List(Of CustomFileFormat)
        'First what columns will we be selecting? 
        Dim mySelect As String = "SELECT  CustomFileFormatId, CustomFileFormatCode, CustomFileFormatDescription, CustomFileFormatFileTypeId, SpecifyColumnHeaderInOutputFile, CustomFileFormatExportSourceId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExcelSheetName, CustomFileFormatTypeId, RowOffset, CustomFileFormatImportMethodId, CustomFileFormatInvoiceTypeId, IgnoreLastRows, SortOrder, PrimaryFileId, CustomFileFormatSecondaryExportSourceId FROM [dbo].[CustomFileFormat]"
        'Add Where Clause (if any)
        Dim myWhere As String = String.Empty
        Dim myDataTable As DataTable
        ' An empty WHERE string goes to CreateCommand, which also receives filterArgs.
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, myWhere)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each myRow As DataRow In myDataTable.Rows
            Dim myM As New CustomFileFormat(mSysArgs, mDbTransaction)
            myM.OpenRecordByDataRow(myRow)
            myList.Add(myM)
        Next

        Return myList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Local clients accept only an empty OptionalStringArgument; any other value throws
        ' SystemException. The WHERE clause built from the filter parameters is placed between
        ' LIST_SQL and its ORDER BY, with an empty postfix.
        Dim myClientType As ISystemArguments.ClientTypeIndex = mSysArgs.ClientType
        Select Case myClientType

            Case ISystemArguments.ClientTypeIndex.WebService, _
                    ISystemArguments.ClientTypeIndex.RWAService

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim mySelect As String
                Dim myOrderBy As String
                Dim myPostfix As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        mySelect = LIST_SQL
                        myOrderBy = LIST_SQL_ORDER_BY
                        myPostfix = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                'Add Where Clause (if any)
                Dim myWhere As String = CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, myWhere, myOrderBy, myPostfix)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim mySelect As String
        Dim myPrefix As String
        Dim myOrderBy As String
        ' Returns [ID] and [Code] columns sorted by code, for pick lists. An unsupported
        ' OptionalStringArgument throws SystemException. The base overload receives the built
        ' WHERE clause and an empty prefix.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                myPrefix = ""
                myOrderBy = ""
                mySelect = "SELECT  [dbo].[CustomFileFormat].CustomFileFormatId As [ID], [dbo].[CustomFileFormat].CustomFileFormatCode AS [Code] FROM [dbo].[CustomFileFormat]"
                myOrderBy = " ORDER BY [dbo].[CustomFileFormat].CustomFileFormatCode ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'Add Where Clause (if any)
        Dim myWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, mySelect, myWhere, myOrderBy, myPrefix)
    End Function

    ''' <summary>
    ''' Tests if Code is unique
    ''' </summary>
    ''' <param name="datTable">DataTable of samples</param>
    ''' <param name="row">DataRow to check</param>
    ''' <returns>True if unique</returns>
    ''' <remarks>Override this function to test for Uniqueness when inserting a new record. This function is run after the end user
    ''' has entered data and has pressed the save button. It is also run after data is imported from another source.</remarks>
    Public Overridable Overloads Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Checks the code against the rows already in datTable, not against the database. The
        ' column name goes through GetMappedFieldNames before the in-table comparison.
        Dim filterArgs() As String = New String() {FieldNames.CustomFileFormatCode}
        filterArgs = GetMappedFieldNames(filterArgs)
        Return IsRecordUniqueInDataTable(datTable, row, filterArgs)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        ' Passes an empty ORDER BY string, which leaves row order to the database.
        Dim myOrderBySql As String = String.Empty
        Return FetchList(filterArgs, myOrderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            ' A Nothing filter is replaced by a new FilterArguments, which carries the default
            ' DeletedDate parameter.
            filterArgs = New FilterArguments
        End If
        Dim mySelect As String
        Dim myPostfix As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                mySelect = "SELECT [dbo].[CustomFileFormat].CustomFileFormatId AS [ID], [dbo].[CustomFileFormat].CustomFileFormatCode AS [Code], [dbo].[CustomFileFormat].CustomFileFormatDescription AS [Description], [dbo].[CustomFileFormatFileType].CustomFileFormatFileTypeId, [dbo].[CustomFileFormatFileType].CustomFileFormatFileTypeDescription AS [File Type], " _
                & "[dbo].[CustomFileFormat].SpecifyColumnHeaderInOutputFile AS [Specify Column Header In Output File], [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceId, [dbo].[CustomFileFormatExportSource].CustomFileFormatExportSourceDescription AS [Export Source], [dbo].[CustomFileFormat].DeletedDate AS [Deleted Date], [dbo].[CustomFileFormat].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CustomFileFormat].ExcelSheetName AS [Excel Sheet Name], [dbo].[CustomFileFormatType].CustomFileFormatTypeId, [dbo].[CustomFileFormatType].CustomFileFormatTypeDescription AS [Type], [dbo].[CustomFileFormat].RowOffset AS [Row Offset], " _
                & "[dbo].[CustomFileFormatImportMethod].CustomFileFormatImportMethodId, [dbo].[CustomFileFormatImportMethod].CustomFileFormatImportMethodDescription AS [Import Method], [dbo].[CustomFileFormatInvoiceType].CustomFileFormatInvoiceTypeId, [dbo].[CustomFileFormatInvoiceType].CustomFileFormatInvoiceTypeDescription AS [Invoice Type], [dbo].[CustomFileFormat].IgnoreLastRows AS [Ignore Last Rows], [dbo].[CustomFileFormat].SortOrder AS [Sort Order], CustomFileFormat_0.CustomFileFormatId AS PrimaryFileId, CustomFileFormat_0.CustomFileFormatDescription AS [Primary File], " _
                & "[dbo].[CustomFileFormatSecondaryExportSource].CustomFileFormatSecondaryExportSourceId, [dbo].[CustomFileFormatSecondaryExportSource].ViewDescription AS [Secondary Export Source] " _
                & "FROM [dbo].[CustomFileFormat]  INNER JOIN dbo.[CustomFileFormatFileType] ON [dbo].[CustomFileFormat].[CustomFileFormatFileTypeId] = dbo.[CustomFileFormatFileType].[CustomFileFormatFileTypeId] INNER JOIN dbo.[CustomFileFormatExportSource] ON [dbo].[CustomFileFormat].[CustomFileFormatExportSourceId] = dbo.[CustomFileFormatExportSource].[CustomFileFormatExportSourceId] INNER JOIN dbo.[CustomFileFormatType] ON [dbo].[CustomFileFormat].[CustomFileFormatTypeId] = dbo.[CustomFileFormatType].[CustomFileFormatTypeId] INNER JOIN dbo.[CustomFileFormatImportMethod] ON [dbo].[CustomFileFormat].[CustomFileFormatImportMethodId] = dbo.[CustomFileFormatImportMethod].[CustomFileFormatImportMethodId] INNER JOIN dbo.[CustomFileFormatInvoiceType] ON [dbo].[CustomFileFormat].[CustomFileFormatInvoiceTypeId] = dbo.[CustomFileFormatInvoiceType].[CustomFileFormatInvoiceTypeId] INNER JOIN dbo.[CustomFileFormat] ON [dbo].[CustomFileFormat].[PrimaryFileId] = dbo.[CustomFileFormat].[CustomFileFormatId] LEFT OUTER JOIN dbo.[CustomFileFormatSecondaryExportSource] ON [dbo].[CustomFileFormat].[CustomFileFormatSecondaryExportSourceId] = dbo.[CustomFileFormatSecondaryExportSource].[CustomFileFormatSecondaryExportSourceId]"
                myPostfix = ""

                mySelect = "SELECT        CustomFileFormat.CustomFileFormatId, CustomFileFormat.CustomFileFormatCode AS Code, CustomFileFormat.CustomFileFormatDescription AS Description," & vbCrLf _
                & "CustomFileFormatType.CustomFileFormatTypeDescription AS [Import/Export], CustomFileFormatImportMethod.CustomFileFormatImportMethodDescription AS Importer," & vbCrLf _
                & "CustomFileFormatFileType.CustomFileFormatFileTypeDescription AS [File Type], CustomFileFormat.ExcelSheetName AS [Excel Sheet Name], CustomFileFormat.CreatedDateTime AS [Created Date]," & vbCrLf _
                & "CustomFileFormat.DeletedDate AS [Deleted Date], CustomFileFormat_1.CustomFileFormatCode AS [Primary File]," & vbCrLf _
                & "[dbo].[CustomFileFormatSecondaryExportSource].ViewDescription AS [Secondary Export Source]" & vbCrLf _
                & "FROM            CustomFileFormat INNER JOIN" & vbCrLf _
                & "CustomFileFormatType ON CustomFileFormat.CustomFileFormatTypeId = CustomFileFormatType.CustomFileFormatTypeId INNER JOIN" & vbCrLf _
                & "CustomFileFormatFileType ON CustomFileFormat.CustomFileFormatFileTypeId = CustomFileFormatFileType.CustomFileFormatFileTypeId INNER JOIN" & vbCrLf _
                & "CustomFileFormatImportMethod ON CustomFileFormat.CustomFileFormatImportMethodId = CustomFileFormatImportMethod.CustomFileFormatImportMethodId INNER JOIN" & vbCrLf _
                & "CustomFileFormat AS CustomFileFormat_1 ON CustomFileFormat.PrimaryFileId = CustomFileFormat_1.CustomFileFormatId INNER JOIN" & vbCrLf _
                & " dbo.[CustomFileFormatSecondaryExportSource] ON [dbo].[CustomFileFormat].[CustomFileFormatSecondaryExportSourceId] = dbo.[CustomFileFormatSecondaryExportSource].[CustomFileFormatSecondaryExportSourceId]"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE clause from the filter parameters and the caller's orderBySql go to the base
        ' FetchList with an empty postfix.
        Dim myWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, mySelect, myWhere, orderBySql, myPostfix)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        ' No fetch names are handled locally, so local clients always get a SystemException naming
        ' the fetch and the type. Service clients forward the name to the provider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, _
                    ISystemArguments.ClientTypeIndex.RWAService

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        ' Locally no method names are supported. errmsg is filled in and False returned, instead
        ' of throwing as FetchDataSet does.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, _
                    ISystemArguments.ClientTypeIndex.RWAService

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        ' Handles the DataSet overload the same way: forwarded for service clients, and for local
        ' clients a False result with errMsg naming the fetch.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, _
                    ISystemArguments.ClientTypeIndex.RWAService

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
    ''' Retrieves a list of CustomFileFormat objects.
    ''' </summary>
    ''' <returns>A generic list of CustomFileFormat objects</returns>
    ''' <remarks>This function <b>FILTERS</b> on DeletedDate</remarks>
    Public Function ListAsCustomFileFormats() As List(Of CustomFileFormat)
        Return ListAsCustomFileFormats(Nothing)
    End Function

    Private Function ListAsCustomFileFormats(ByVal filterArgs As IFilterArguments) As List(Of CustomFileFormat)
        ' Runs the same fetch as the private CustomFileFormats, but returns the List itself. The
        ' public overload passes Nothing for filterArgs, while the By methods below pass their own
        ' filters.
        Dim myList As New List(Of CustomFileFormat)
        'First what columns will we be selecting? 
        Dim mySelect As String = "SELECT  CustomFileFormatId, CustomFileFormatCode, CustomFileFormatDescription, CustomFileFormatFileTypeId, SpecifyColumnHeaderInOutputFile, CustomFileFormatExportSourceId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExcelSheetName, CustomFileFormatTypeId, RowOffset, CustomFileFormatImportMethodId, CustomFileFormatInvoiceTypeId, IgnoreLastRows, SortOrder, PrimaryFileId, CustomFileFormatSecondaryExportSourceId FROM [dbo].[CustomFileFormat]"
        'Add Where Clause (if any)
        Dim myWhere As String = String.Empty
        Dim myDataTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, myWhere)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each myRow As DataRow In myDataTable.Rows
            Dim myM As New CustomFileFormat(mSysArgs, mDbTransaction)
            myM.OpenRecordByDataRow(myRow)
            myList.Add(myM)
        Next

        Return myList
    End Function

    ''' <summary>
    ''' Retrieves a list of CustomFileFormat objects, reading from the underlying database.
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments to specify which objects are returned.</param>
    ''' <param name="propertyList">IEnumerable list of properties to include in query.</param>
    ''' <returns>A generic list of CustomFileFormat objects</returns>
    ''' <remarks>This function <b>FILTERS</b> on DeletedDate</remarks>
    Public Function ListAsCustomFileFormatsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of CustomFileFormat)
        Dim myList As New List(Of CustomFileFormat)
        ' The base FetchListWithProperties result is cast to DataTable, so that cast throws if it
        ' returns anything else. Each row then becomes a separate object through
        ' OpenRecordByDataRow.
        Dim myFetch As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each myRow As DataRow In myFetch.Rows
            Dim myM As New CustomFileFormat(mSysArgs, mDbTransaction)
            myM.OpenRecordByDataRow(myRow)
            myList.Add(myM)
        Next

        Return myList
    End Function

    Public Function CustomFileFormatsByCustomFileFormatFileTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CustomFileFormat)
        ' Each FileTypeId method sets the same two conditions, DeletedDate on or after the given
        ' date and file type equal to value. They differ only in the shape of the result:
        ' IQueryable of objects here, then a DataTable list, a List of objects and combo rows. For
        ' example value 2 with date d gives the file type 2 formats whose DeletedDate is d or
        ' later.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatFileTypeId("=") = value
        End With
        Return CustomFileFormats(myFilterArgs)
    End Function

    Public Function ListAsDataTableByCustomFileFormatFileTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        ' Returns LIST_SQL columns for the file-type filter, or the provider's table for service
        ' clients.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatFileTypeId("=") = value
        End With
        Return ListAsDataTable(myFilterArgs)
    End Function

    Public Function ListAsCustomFileFormatsByCustomFileFormatFileTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomFileFormat)
        ' Returns full objects for the file-type filter through the private
        ' ListAsCustomFileFormats.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatFileTypeId("=") = value
        End With
        Return ListAsCustomFileFormats(myFilterArgs)
    End Function

    Public Function FetchListForComboControlByCustomFileFormatFileTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        ' Returns [ID] and [Code] combo rows for the file-type filter.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatFileTypeId("=") = value
        End With
        Return FetchListForComboControl(myFilterArgs)
    End Function

    Public Function CustomFileFormatsByCustomFileFormatExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CustomFileFormat)
        ' Gives the same four result shapes, keyed on export source. ValidateRecord requires a
        ' positive source only for export formats, so value -1 matches formats that have none.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatExportSourceId("=") = value
        End With
        Return CustomFileFormats(myFilterArgs)
    End Function

    Public Function ListAsDataTableByCustomFileFormatExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatExportSourceId("=") = value
        End With
        Return ListAsDataTable(myFilterArgs)
    End Function

    Public Function ListAsCustomFileFormatsByCustomFileFormatExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomFileFormat)
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatExportSourceId("=") = value
        End With
        Return ListAsCustomFileFormats(myFilterArgs)
    End Function

    Public Function FetchListForComboControlByCustomFileFormatExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatExportSourceId("=") = value
        End With
        Return FetchListForComboControl(myFilterArgs)
    End Function

    Public Function CustomFileFormatsByDeletedDate(ByVal value As Date) As IQueryable(Of CustomFileFormat)
        ' With no key condition, these four methods return every format whose DeletedDate is on or
        ' after value, in the chosen shape.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = value
        End With
        Return CustomFileFormats(myFilterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(myFilterArgs)
    End Function

    Public Function ListAsCustomFileFormatsByDeletedDate(ByVal value As Date) As List(Of CustomFileFormat)
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsCustomFileFormats(myFilterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(myFilterArgs)
    End Function

    Public Function CustomFileFormatsByCustomFileFormatTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CustomFileFormat)
        ' Gives the same four result shapes, keyed on the import or export type.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatTypeId("=") = value
        End With
        Return CustomFileFormats(myFilterArgs)
    End Function

    Public Function ListAsDataTableByCustomFileFormatTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatTypeId("=") = value
        End With
        Return ListAsDataTable(myFilterArgs)
    End Function

    Public Function ListAsCustomFileFormatsByCustomFileFormatTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomFileFormat)
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatTypeId("=") = value
        End With
        Return ListAsCustomFileFormats(myFilterArgs)
    End Function

    Public Function FetchListForComboControlByCustomFileFormatTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatTypeId("=") = value
        End With
        Return FetchListForComboControl(myFilterArgs)
    End Function

    Public Function CustomFileFormatsByCustomFileFormatImportMethodId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CustomFileFormat)
        ' Gives the same four result shapes, keyed on importer.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatImportMethodId("=") = value
        End With
        Return CustomFileFormats(myFilterArgs)
    End Function

    Public Function ListAsDataTableByCustomFileFormatImportMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatImportMethodId("=") = value
        End With
        Return ListAsDataTable(myFilterArgs)
    End Function

    Public Function ListAsCustomFileFormatsByCustomFileFormatImportMethodId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomFileFormat)
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatImportMethodId("=") = value
        End With
        Return ListAsCustomFileFormats(myFilterArgs)
    End Function

    Public Function FetchListForComboControlByCustomFileFormatImportMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatImportMethodId("=") = value
        End With
        Return FetchListForComboControl(myFilterArgs)
    End Function

    Public Function CustomFileFormatsByCustomFileFormatInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CustomFileFormat)
        ' Gives the same four result shapes, keyed on invoice type.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatInvoiceTypeId("=") = value
        End With
        Return CustomFileFormats(myFilterArgs)
    End Function

    Public Function ListAsDataTableByCustomFileFormatInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatInvoiceTypeId("=") = value
        End With
        Return ListAsDataTable(myFilterArgs)
    End Function

    Public Function ListAsCustomFileFormatsByCustomFileFormatInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomFileFormat)
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatInvoiceTypeId("=") = value
        End With
        Return ListAsCustomFileFormats(myFilterArgs)
    End Function

    Public Function FetchListForComboControlByCustomFileFormatInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatInvoiceTypeId("=") = value
        End With
        Return FetchListForComboControl(myFilterArgs)
    End Function

    Public Function CustomFileFormatsByPrimaryFileId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CustomFileFormat)
        ' Lists the children of primary format value in the four usual shapes. The primary row
        ' itself is not included.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PrimaryFileId("=") = value
        End With
        Return CustomFileFormats(myFilterArgs)
    End Function

    Public Function ListAsDataTableByPrimaryFileId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PrimaryFileId("=") = value
        End With
        Return ListAsDataTable(myFilterArgs)
    End Function

    Public Function ListAsCustomFileFormatsByPrimaryFileId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomFileFormat)
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PrimaryFileId("=") = value
        End With
        Return ListAsCustomFileFormats(myFilterArgs)
    End Function

    Public Function FetchListForComboControlByPrimaryFileId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PrimaryFileId("=") = value
        End With
        Return FetchListForComboControl(myFilterArgs)
    End Function

    Public Function CustomFileFormatsByCustomFileFormatSecondaryExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CustomFileFormat)
        ' Gives the same four result shapes, keyed on secondary export source.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatSecondaryExportSourceId("=") = value
        End With
        Return CustomFileFormats(myFilterArgs)
    End Function

    Public Function ListAsDataTableByCustomFileFormatSecondaryExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatSecondaryExportSourceId("=") = value
        End With
        Return ListAsDataTable(myFilterArgs)
    End Function

    Public Function ListAsCustomFileFormatsByCustomFileFormatSecondaryExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomFileFormat)
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatSecondaryExportSourceId("=") = value
        End With
        Return ListAsCustomFileFormats(myFilterArgs)
    End Function

    Public Function FetchListForComboControlByCustomFileFormatSecondaryExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatSecondaryExportSourceId("=") = value
        End With
        Return FetchListForComboControl(myFilterArgs)
    End Function

    Public Function RecordCountByCustomFileFormatFileTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Returns only the number of matching rows, using the same two conditions as the matching
        ' list methods.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatFileTypeId("=") = value
        End With
        Return RecordCount(myFilterArgs)
    End Function

    Public Function RecordCountByCustomFileFormatExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Counts formats on one export source from the given date on.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatExportSourceId("=") = value
        End With
        Return RecordCount(myFilterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Counts formats whose DeletedDate is on or after value, with no key condition.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(myFilterArgs)
    End Function

    Public Function RecordCountByCustomFileFormatTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatTypeId("=") = value
        End With
        Return RecordCount(myFilterArgs)
    End Function

    Public Function RecordCountByCustomFileFormatImportMethodId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatImportMethodId("=") = value
        End With
        Return RecordCount(myFilterArgs)
    End Function

    Public Function RecordCountByCustomFileFormatInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatInvoiceTypeId("=") = value
        End With
        Return RecordCount(myFilterArgs)
    End Function

    Public Function RecordCountByPrimaryFileId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Counts the children of one primary from the given date on. ValidateRecordUsingDatabase
        ' builds its own PrimaryFileId count inline rather than calling this.
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PrimaryFileId("=") = value
        End With
        Return RecordCount(myFilterArgs)
    End Function

    Public Function RecordCountByCustomFileFormatSecondaryExportSourceId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatSecondaryExportSourceId("=") = value
        End With
        Return RecordCount(myFilterArgs)
    End Function
#End Region

#Region "New"

    Public Sub New()
        ' All four constructors only forward to BaseBusinessClass. The settings specific to this
        ' type are made in NewCommon.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Used if you already have a DBTransaction, enables this class
    ''' to become part of the transaction.
    ''' </summary>
    ''' <param name="transaction">An active DBTransaction.</param>
    Public Sub New(ByVal transaction As DbTransaction)
        ' Joins an existing transaction without supplying SysArgs.
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Used when creating an instance of this class from code on the [Server] ONLY,
    ''' when creating an instance of this class on the Client the SysArgs are derived from a 
    ''' call to GetSysArgs.
    ''' </summary>
    ''' <param name="sysArgs">An instance of the SysArgs class populated with the AppPath, Operator Id and who they are working for.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Used to enable the class to become part of an active DBTransaction
    ''' </summary>
    ''' <param name="sysArgs">Used to enable calls to DalvaVan.dll functions including Initialize the Db object and ExecuteDataTable.</param>
    ''' <param name="transaction">An active DBTransaction.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' Base set-up runs first. ClassNameAsWords then becomes "Custom File Format", the text
        ' that delete checks and lookup errors put in their messages.
        MyBase.NewCommon(sysArgs, transaction)
        'Add any initialization after the MyClass.New has executed

        'ClassNameAsWords is used as opposed to ClassNameToText to store the punctuation/formatting 
        ClassNameAsWords = ClassNameToText

        UsesDeletedDate = True 'this is the default
    End Sub

#End Region

#Region "Data"

    Public Overrides Function GetOpenRecordSelect() As String
        ' Returns the shared column list in FieldNames, so opening a record reads the same columns
        ' that mDataTableInit defines.
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' The getter turns the DataRow into a dictionary through the base helper.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' The setter creates a row if there is none, copies the dictionary into it, then
            ' rebuilds the state a load would set. OldId comes from the key, mbIsNew is True
            ' exactly when the key is 0, and RecordIsDeleted comes from DeletedDate. A dictionary
            ' with CustomFileFormatId 0 thus gives a record that SaveRecord inserts.
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.CustomFileFormatId)) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        ' Column defaults carry meaning. File type and type default to 0, which ValidateRecord
        ' reads as not chosen. Export source, import method, invoice type, primary file and
        ' secondary export source default to -1, meaning none; for PrimaryFileId, -1 means no
        ' primary file. CreatedDateTime has no default and is filled in by AddNew.
        mDataTable = New DataTable
        With mDataTable
            Dim myColumn As New DataColumn(FieldNames.CustomFileFormatId, GetType(Integer))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.CustomFileFormatCode, GetType(String))
            myColumn.DefaultValue = ""
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.CustomFileFormatDescription, GetType(String))
            myColumn.DefaultValue = ""
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.CustomFileFormatFileTypeId, GetType(Integer))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.SpecifyColumnHeaderInOutputFile, GetType(Boolean))
            myColumn.DefaultValue = False
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.CustomFileFormatExportSourceId, GetType(Integer))
            myColumn.DefaultValue = -1
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            myColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            myColumn.DefaultValue = Nothing
            .Columns.Add(myColumn)

            myColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            myColumn.DefaultValue = ""
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.CustomFileFormatTypeId, GetType(Integer))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.RowOffset, GetType(Integer))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.CustomFileFormatImportMethodId, GetType(Integer))
            myColumn.DefaultValue = -1
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.CustomFileFormatInvoiceTypeId, GetType(Integer))
            myColumn.DefaultValue = -1
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.IgnoreLastRows, GetType(Integer))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.SortOrder, GetType(Integer))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.PrimaryFileId, GetType(Integer))
            myColumn.DefaultValue = -1
            .Columns.Add(myColumn)

            myColumn = New DataColumn(FieldNames.CustomFileFormatSecondaryExportSourceId, GetType(Integer))
            myColumn.DefaultValue = -1
            .Columns.Add(myColumn)
        End With
    End Sub

#End Region

#Region "Properties"

    Public Function FetchListForPrimaryFileComboControl(myCustomFileFormatId As Integer, myExportSource As Integer) As DataTable
        ' Builds the candidate primaries for one format: rows passing the DeletedDate filter,
        ' other than the format itself, that are either on the same export source or are the row
        ' with Id -1. For example, format 12 on export source 3 gets the other source-3 formats
        ' plus Id -1, sorted by code.
        Dim myPrefix As String = ""
        Dim mySelect As String
        Dim mywhere As String
        Dim myOrderBy As String
        mySelect = "SELECT  [dbo].[CustomFileFormat].CustomFileFormatId As [ID], [dbo].[CustomFileFormat].CustomFileFormatCode AS [Code] FROM [dbo].[CustomFileFormat]"
        myOrderBy = " ORDER BY [dbo].[CustomFileFormat].CustomFileFormatCode ASC"

        mywhere = String.Format("WHERE ([dbo].[CustomFileFormat].[DeletedDate] >= @DeletedDate) AND{0}([dbo].[CustomFileFormat].[CustomFileFormatId] <> '{1}') AND{0}([dbo].[CustomFileFormat].[CustomFileFormatExportSourceId] = '{2}' OR{0}[dbo].[CustomFileFormat].CustomFileFormatId = -1)", vbCrLf, myCustomFileFormatId, myExportSource)
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            ' The filter's value supplies @DeletedDate for the hand-written WHERE clause. It is
            ' this object's own DeletedDate, not a date passed in.
            .DeletedDate(">=") = DeletedDate
        End With
        Return FetchListForComboControl(myFilterArgs, mySelect, mywhere, myOrderBy, myPrefix)
    End Function

    ''' <summary>
    ''' Validates the record
    ''' </summary>
    ''' <returns>List(Of IValidateRecordResult)</returns>
    ''' <remarks>Performs checks on record and returns a list of results</remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Applies field rules only, with no database access; SaveRecord merges the result with
        ' ValidateRecordUsingDatabase. Each failing rule adds its own entry, so several errors can
        ' come back together.
        Dim myResults As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(CustomFileFormatCode) Then
            myResults.Add(New ValidateRecordResult(FieldNames.CustomFileFormatCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(CustomFileFormatDescription) Then
            myResults.Add(New ValidateRecordResult(FieldNames.CustomFileFormatDescription, "Description must be specified."))
        End If
        If CustomFileFormatFileTypeId = 0 Then
            myResults.Add(New ValidateRecordResult(FieldNames.CustomFileFormatFileTypeId, "File Type must be specified."))
        End If
        If CustomFileFormatTypeId = 0 Then
            myResults.Add(New ValidateRecordResult(FieldNames.CustomFileFormatTypeId, "Type must be specified."))
        End If
        ' Export formats need a positive export source, so the default -1 fails. Example for the
        ' sheet rule: an export format with file type Excel, PrimaryFileId -1 and an empty sheet
        ' name gets the sheet-name error, while the same record with PrimaryFileId 7 does not.
        If CustomFileFormatTypeId = CustomFileFormatType.CustomFileFormatTypeIndex.Export Then
            If CustomFileFormatExportSourceId <= 0 Then
                myResults.Add(New ValidateRecordResult(FieldNames.CustomFileFormatExportSourceId, "Source Data must be specified."))
            End If
            ' The sheet name is required only for a format with no primary file (-1) whose
            ' file type is Excel. Child files do not need a sheet name of their
            ' own.
            If PrimaryFileId = -1 AndAlso CustomFileFormatFileTypeId = CustomFileFormatFileType.CustomFileFormatFileTypeIndex.Excel AndAlso String.IsNullOrEmpty(ExcelSheetName) Then
                myResults.Add(New ValidateRecordResult(FieldNames.ExcelSheetName, "The Excel Sheet Name must be specified."))
            End If
        End If
        ' Import formats need a positive importer, so the default -1 fails. Invoice type and
        ' secondary export source are checked for neither type.
        If CustomFileFormatTypeId = CustomFileFormatType.CustomFileFormatTypeIndex.Import AndAlso CustomFileFormatImportMethodId <= 0 Then
            myResults.Add(New ValidateRecordResult(FieldNames.CustomFileFormatImportMethodId, "Importer must be specified."))
        End If
        Return myResults
    End Function

    Public Function FetchListSelectDescriptionForComboControlByDeletedDate(ByVal value As Date, Optional ByVal includeNA As Boolean = True) As DataTable
        ' By default, rows with Id 0 or below, such as -1, stay in the list. Passing includeNA
        ' False adds Id > 0, which removes them.
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = value
            If includeNA = False Then
                .Id(">") = 0
            End If
        End With
        Return FetchListSelectDescriptionForComboControl(myFilterArgs)
    End Function

    Public Function FetchListSelectDescriptionForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim mySelect As String
        Dim mywhere As String
        Dim myPrefix As String
        Dim myOrderBy As String

        ' Returns [ID] and [Description] columns sorted by description. An unsupported
        ' OptionalStringArgument throws NotImplementedException here, rather than the
        ' SystemException used by the other fetches.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                myPrefix = ""
                myOrderBy = ""
                mySelect = "SELECT  [dbo].[CustomFileFormat].CustomFileFormatId As [ID], [dbo].[CustomFileFormat].CustomFileFormatDescription AS [Description] FROM [dbo].[CustomFileFormat]"
                myOrderBy = " ORDER BY [dbo].[CustomFileFormat].CustomFileFormatDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'Add Where Clause (if any)
        mywhere = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, mySelect, mywhere, myOrderBy, myPrefix)
    End Function

    Public Function FetchChildrenDataTableFromPrimaryFileId(ByVal value As Date, primaryFileId As Integer) As DataTable
        'Return as a DataTable as sort order may not be strictly sequential
        Dim mySelect As String = String.Format("SELECT * from {0}", TABLE_NAME)
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = value
            .PrimaryFileId("=") = primaryFileId

        End With
        Dim myWhere As String = CreateWhereFromArrayList(myFilterArgs.FilterParameters)
        Dim myOrderBy As String = "ORDER BY SortOrder"
        Using myDbCommand As DbCommand = CreateCommand(SysArgs, Nothing, myFilterArgs, mySelect, myWhere, myOrderBy, String.Empty)
            Return ExecuteDataTable(SysArgs, myDbCommand)
        End Using

    End Function
#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Typed filter builder for this table. Each setter records a column, a DbType, a value and a
    ''' comparison operator through SetFilter, and each getter reads back the current value or a
    ''' fallback. Every property takes an operator, "=" by default, so Id("&lt;&gt;") = 5 adds a
    ''' not-equal condition.
    ''' </summary>
    <System.Reflection.DefaultMember("Id")>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter has been set.
                Return Me.GetFilterValue(Of Integer)(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatCode, "")
            End Get
            Set(ByVal value As String)
                ' Code and description filters are typed AnsiString, a non-Unicode type, whereas
                ' the save parameters send the same columns as String.
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatFileTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatFileTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatFileTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SpecifyColumnHeaderInOutputFile(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(CustomFileFormat.TABLE_NAME, FieldNames.SpecifyColumnHeaderInOutputFile, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.SpecifyColumnHeaderInOutputFile, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatExportSourceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatExportSourceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatExportSourceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Returns DateTime.MinValue when no DeletedDate filter has been set.
                Return Me.GetFilterValue(Of DateTime)(CustomFileFormat.TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Hands both ends of the range to the base SetDateRange for the DeletedDate column.
            SetDateRange(CustomFileFormat.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(CustomFileFormat.TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Hands both ends of the range to SetDateRange for the CreatedDateTime column.
            SetDateRange(CustomFileFormat.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Filters on the row stamp as Binary. IsTimeStampCurrent pairs this with an Id
                ' filter.
                Return Me.GetFilterValue(Of Byte())(CustomFileFormat.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property ExcelSheetName(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Filters on the column named by DISPLAY_FIELDNAME, which is the sheet-name
                ' column.
                Return Me.GetFilterValue(Of String)(CustomFileFormat.TABLE_NAME, CustomFileFormat.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(CustomFileFormat.TABLE_NAME, CustomFileFormat.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property RowOffset(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomFileFormat.TABLE_NAME, FieldNames.RowOffset, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.RowOffset, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatImportMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatImportMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatImportMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatInvoiceTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatInvoiceTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatInvoiceTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property IgnoreLastRows(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomFileFormat.TABLE_NAME, FieldNames.IgnoreLastRows, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.IgnoreLastRows, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomFileFormat.TABLE_NAME, FieldNames.SortOrder, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.SortOrder, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PrimaryFileId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Used by the child rules in ValidateRecordUsingDatabase and by every query for
                ' the children of one primary.
                Return Me.GetFilterValue(Of Integer)(CustomFileFormat.TABLE_NAME, FieldNames.PrimaryFileId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.PrimaryFileId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatSecondaryExportSourceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatSecondaryExportSourceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomFileFormat.TABLE_NAME, FieldNames.CustomFileFormatSecondaryExportSourceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new instance starts with the default DeletedDate parameter added here. Callers
            ' that call ClearFilterParameters do so after this has run.
            MyBase.AddDefaultDeletedDateParameter(CustomFileFormat.TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

#End Region

End Class
