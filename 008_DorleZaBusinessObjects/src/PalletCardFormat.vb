' Wraps one pallet card format record as a business object over a single DataRow. Typed properties
' read and write its columns, three properties lazily open the linked lookup objects, and list,
' combo and count queries are built from the nested FilterArguments class. A direct save runs
' ValidateRecord, then the database checks for a duplicate code and a stale timestamp, then an
' INSERT or UPDATE whose trailing SELECT hands the id and timestamp back through output
' parameters. mbIsNew and OldId carry state between calls: AddNew, Clone or RecordData set them, a
' successful direct save resets them, and CreateUpdateDbCommand targets OldId. The nested
' FieldNames class keeps the column list in the same order as the DataTable schema.
Option Explicit On
Option Strict On

#Region " Imports "

Imports System
Imports System.Runtime.Serialization
Imports System.Data
Imports System.Data.Common
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
#End Region

''' <summary>
''' Holds one PalletCardFormat row in mDataRow. Deletion state is tracked through DeletedDate,
''' and direct saves use ConcurTimeStamp for optimistic concurrency. Windows and localhost web
''' clients hand reads and writes to DalvaVanProvider, while other clients run SQL here.
''' </summary>
<DataContract()>
Public Class PalletCardFormat
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Name of the field which is to be considered the "Display Member"
    ''' </summary>
    ''' <remarks></remarks>
    Public Const DISPLAY_FIELDNAME As String = "PalletCardFormatDescription"

    ''' <summary>
    ''' Text displayed to the user when referring to instances of this Class
    ''' </summary>
    ''' <remarks></remarks>
    Public Const ClassNameToText As String = "Pallet Card Format"


    ''' <summary>
    ''' Table Name for this entity type
    ''' </summary>
    ''' <remarks></remarks>
    Public Const TABLE_NAME As String = "[dbo].[PalletCardFormat]"

    ''' <summary>
    ''' Backing field for ShowSystemDefault. FetchListForComboControl reads it: while False and no
    ''' positive Id filter is set, combo queries get an extra Id &gt; 0 criterion, so rows with an
    ''' id of 0 or below are left out.
    ''' </summary>
    Private _ShowSystemDefault As Boolean

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Reported against the ConcurTimeStamp field when IsTimeStampCurrent fails during
    ''' ValidateRecordUsingDatabase. The later ConcurrencyError returned when an UPDATE matches no
    ''' rows carries no text from here.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Include System default value if True
    ''' </summary>
    ''' <value>True or False</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShowSystemDefault As Boolean
        Set(ByVal value As Boolean)
            ' Only stored here; its effect appears in FetchListForComboControl, which reads it on
            ' every call. Every constructor resets it to False.
            _ShowSystemDefault = value
        End Set
        Get
            Return _ShowSystemDefault
        End Get
    End Property

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Hands callers the nested FilterArguments so generic base code builds filters with this
        ' table's column-aware subclass, including the DeletedDate parameter its constructor adds.
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property name to its database field name
    ''' </summary>
    ''' <param name="m">Member whose name is to be mapped</param>
    ''' <returns>Field name</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Maps a member's name to its column for filter expressions. Only ID is renamed, to
        ' PalletCardFormatId; every other listed name equals its column name. A member with no
        ' column, such as ShowSystemDefault or the lazy PalletCardType property, falls to Case
        ' Else and throws NotSupportedException. A new column needs a Case here or filtering on it
        ' will throw.
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "ID"
                Return "PalletCardFormatId"
            Case "PalletCardFormatCode"
                Return "PalletCardFormatCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "LayoutDefinition"
                Return "LayoutDefinition"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "PalletCardTypeId"
                Return "PalletCardTypeId"
            Case "UseCustomReport"
                Return "UseCustomReport"
            Case "LabelPrefix"
                Return "LabelPrefix"
            Case "PalletCardLogo"
                Return "PalletCardLogo"
            Case "CustomPalletCardReportFormatId"
                Return "CustomPalletCardReportFormatId"
            Case "Origin"
                Return "Origin"
            Case "UseFixedLabel"
                Return "UseFixedLabel"
            Case "FixedLabelTemplateId"
                Return "FixedLabelTemplateId"
            Case "ShowMixedSize"
                Return "ShowMixedSize"
            Case "ShowCountWithSize"
                Return "ShowCountWithSize"
            Case "ShowMarketer"
                Return "ShowMarketer"
            Case "IncludePackhouseAddress"
                Return "IncludePackhouseAddress"
            Case "PackhouseAddress"
                Return "PackhouseAddress"
            Case "ReplaceInspectionText"
                Return "ReplaceInspectionText"
            Case "InspectionText"
                Return "InspectionText"
            Case "ShowHandlingUnit"
                Return "ShowHandlingUnit"
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Uses UniqueDescription, so text shown through ToString is the code, while DisplayMember
        ' points combos at the description column.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The result is built from PalletCardFormatCode alone, so a record with code "PCF1"
            ' yields "PCF1".
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(PalletCardFormatCode)
            Return sb.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Lookups by FindMember search the code column. ValueMember and PrimaryKeyFieldName
            ' both name the identity column, and DisplayMember names the description.
            Return "PalletCardFormatCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PalletCardFormatId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PalletCardFormatId"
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
            ' Passes through to the base with no extra tracking for this class.
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Sub New()
        ' Each constructor sets ShowSystemDefault to False after base construction, so a fresh
        ' object's combo lists hide ids of 0 or below until a caller turns it on.
        ShowSystemDefault = False
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        ShowSystemDefault = False
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
        ShowSystemDefault = False
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
        ShowSystemDefault = False
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, _
                                ByVal transaction As DbTransaction)
        ' Base setup runs first, then ClassNameAsWords is set; that text appears in the
        ' lookup-open and delete failure messages. UsesDeletedDate is set for the base, while this
        ' class tracks deletion itself through DeletedDate and RecordIsDeleted.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' The full-column SELECT from FieldNames, with no WHERE clause of its own.
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Converts the current row to a dictionary through the shared Data helper.
            Return Data.DataRowToRecordData(mDataRow)
        End Get

        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' RecordDataToDataRow writes into an existing row, so a row is created first when none
            ' exists yet.
            If mDataRow Is Nothing Then
                NewData()
            End If


            Data.RecordDataToDataRow(value, mDataRow)


            'Set members from the contents of mDataRow
            OldId = ID
            ' After the copy, OldId takes the incoming id so a later UPDATE targets it, and an id
            ' of 0 marks the record as new. For example, a dictionary with id 12 leaves OldId 12
            ' and mbIsNew False; with id 0, SaveRecord would insert. RecordIsDeleted follows
            ' whether DeletedDate differs from EmptyDateValue.
            mbIsNew = CInt(mDataRow("PalletCardFormatId")) = 0
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Represents the Database table to help create the records
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()

        ' Defines the schema for every row this object creates. The column order matches
        ' FieldNames.ToArray and OpenRecordSelect. Strings default to "", flags to False, the
        ' three lookup ids to -1 and DeletedDate to EmptyDateValue. CreatedDateTime has no
        ' default, so AddNew fills it. PalletCardLogo defaults to DBNull.
        mDataTable = New DataTable

        With mDataTable
            .Columns.Add(New DataColumn("PalletCardFormatId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("PalletCardFormatCode", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("PalletCardFormatDescription", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("LayoutDefinition", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(Date)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
            ' The -1 default is what the lazy PalletCardType property treats as no linked record,
            ' calling AddNew instead of OpenRecord. ValidateRecord rejects only 0 for this id, so
            ' an untouched -1 does not fail that check.
            .Columns.Add(New DataColumn("PalletCardTypeId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("UseCustomReport", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("LabelPrefix", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("PalletCardLogo", GetType(Byte())) With {.DefaultValue = DBNull.Value})
            .Columns.Add(New DataColumn("CustomPalletCardReportFormatId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("Origin", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("UseFixedLabel", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("FixedLabelTemplateId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("ShowMixedSize", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("ShowCountWithSize", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("ShowMarketer", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("IncludePackhouseAddress", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("PackhouseAddress", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("ReplaceInspectionText", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("InspectionText", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("ShowHandlingUnit", GetType(Boolean)) With {.DefaultValue = False})
        End With

    End Sub

#Region "  Database field related code  "

#Region " Object (table) Properties "

    ''' <value>ID of the Pallet Card Format</value>
    ''' <returns>Integer</returns>
    ''' <remarks>Value if type decimal</remarks>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, so CInt(ID) in ValidateRecordUsingDatabase, the lazy lookups
            ' and SaveRecord's OldId assignment gets a number instead of throwing.
            If IsDBNull(mDataRow("PalletCardFormatId")) Then
                Return 0
            Else
                Return mDataRow("PalletCardFormatId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("PalletCardFormatId") = DBNull.Value
            Else
                mDataRow("PalletCardFormatId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Code
    ''' </summary>
    ''' <value><see cref="system.string">String</see></value>
    ''' <returns>String</returns>
    ''' <remarks> property of type String(20)</remarks>
    <DisplayName("Code"),
    RadPropertyKey(TABLE_NAME, "PalletCardFormatCode"),
    StringLength(20), Required(ErrorMessage:="Code is required")> _
    Public Property PalletCardFormatCode() As String
        Get
            ' The setter trims, so "  A1  " is stored as "A1", and VB's Trim turns Nothing into
            ' "", so the column never holds a null from here. ValidateRecord's IsNullOrEmpty test
            ' is the save path's own check; the attributes declare the length and required rules
            ' for callers that read them.
            Return CStr(mDataRow("PalletCardFormatCode"))
        End Get
        Set(ByVal Value As String)
            mDataRow("PalletCardFormatCode") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Description
    ''' </summary>
    ''' <value><see cref="system.string">String</see></value>
    ''' <returns>String</returns>
    ''' <remarks> property of type String(50)</remarks>
    <DisplayName("Description"),
    RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
    StringLength(50), Required(ErrorMessage:="Description is required")> _
    Public Property PalletCardFormatDescription() As String
        Get
            ' Uses DISPLAY_FIELDNAME like the filter, combo and mapping code, so the display
            ' column name is defined once. Values are trimmed the same way as the code.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Layout Definition
    ''' </summary>
    ''' <value><see cref="system.string">String</see></value>
    ''' <returns>String</returns>
    ''' <remarks> property of type String</remarks>
    <DisplayName("Layout Definition"),
    RadPropertyKey(TABLE_NAME, "LayoutDefinition"),
    DataType(DataType.MultilineText), Required(ErrorMessage:="Layout Definition is required")> _
    Public Property LayoutDefinition() As String
        Get
            ' Trimmed on set, so leading and trailing blank lines or spaces in the multiline
            ' layout text are dropped. FetchDataTableForTablet returns only this column.
            Return CStr(mDataRow("LayoutDefinition"))
        End Get
        Set(ByVal Value As String)
            mDataRow("LayoutDefinition") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Date this Pallet Card Format was deleted.
    ''' </summary>
    ''' <value><see cref="system.DateTime">DateTime</see></value>
    ''' <returns>DateTime</returns>
    ''' <remarks> property of type datetime</remarks>
    <DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, "DeletedDate"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' The column default and the setter ensure a date is always present, so CDate does not
            ' meet DBNull on rows created here.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' A default Date is normalised to EmptyDateValue, so "not deleted" has a single stored
            ' form. RecordIsDeleted is recomputed on every set, including ReActivateRecord's
            ' clearing assignment.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property



    ''' <summary>
    ''' Date this record was created
    ''' </summary>
    ''' <value><see cref="system.DateTime">DateTime</see></value>
    ''' <returns>DateTime</returns>
    ''' <remarks> property of type datetime</remarks>
    <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Read-only. A DBNull column reads as the default Date. AddNew sets it to Date.Now,
            ' but the INSERT does not include this column, so the stored value is not taken from
            ' the row.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property


    ''' <value>Time stamp used for preventing inadvertent overwrites to data on save</value>
    ''' <returns>Byte Array</returns>
    ''' <remarks></remarks>
    <DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
    UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull reads as Nothing, which is also a fresh row's default. SaveRecord copies the
            ' value returned by the database in here, SaveRecordDbCommandCreateAddParameters sends
            ' it back on update, and IsTimeStampCurrent filters on it.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Pallet Card Type
    ''' </summary>
    ''' <value><see cref="system.Integer">Integer</see></value>
    ''' <returns>Integer</returns>
    ''' <remarks> property of type int</remarks>
    <DisplayName("Pallet Card Type"),
    RadPropertyKey(TABLE_NAME, "PalletCardTypeId"),
    Required(ErrorMessage:="Pallet Card Type is required"), _
    UIHint("DDLPalletCardTypes"),
    RadListFilter(True, 0)> _
    Public Property PalletCardTypeId() As Integer
        Get
            ' CInt of the stored value, which the column default keeps at -1 on new rows.
            Return CInt(mDataRow("PalletCardTypeId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PalletCardTypeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the lazy lookup, kept across calls so the linked record is reopened only when
    ''' PalletCardTypeId changes.
    ''' </summary>
    Private _palletCardType As PalletCardType

    ''' <summary>
    ''' Returns a ref to a PalletCardType object set to the appropriate record
    ''' </summary>
    ''' <returns><see cref="DorleZa.BusinessObjects.PalletCardType">PalletCardType</see></returns>
    ''' <remarks>Object instantiated and opened when first accessed</remarks>
    Public ReadOnly Property PalletCardType() As PalletCardType
        Get
            ' First access builds the lookup with this object's system arguments and transaction,
            ' so its reads join the same transaction, and gives it a blank row.
            If _palletCardType Is Nothing Then
                _palletCardType = New PalletCardType(mSysArgs, mDbTransaction)
                _palletCardType.AddNew()
            End If
            With _palletCardType
                ' Compares the cached object's id with the current link. When they match no query
                ' runs. Changing PalletCardTypeId from 3 to 5 opens record 5, and -1 resets the
                ' cache to a blank record.
                If CInt(.ID) <> PalletCardTypeId Then
                    If PalletCardTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim mRes As IMethodResult = .OpenRecord(PalletCardTypeId)
                        If mRes.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared so the next access starts fresh. The With block
                            ' holds its own reference, so .ClassNameAsWords in the message still
                            ' reads from the failed object.
                            _palletCardType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletCardType
        End Get
    End Property


    ''' <summary>
    ''' Option to allow the operator to include an image as a header
    ''' </summary>
    ''' <value><see cref="system.Boolean">Boolean</see></value>
    ''' <returns>Boolean</returns>
    ''' <remarks> property of type bit</remarks>
    <DisplayName("Use Custom Report"),
    RadPropertyKey(TABLE_NAME, "UseCustomReport"),
    UIHint("CheckBox")> _
    Public Property UseCustomReport() As Boolean
        Get
            ' When True, ValidateRecord requires CustomPalletCardReportFormatId to be positive;
            ' when False, only 0 is rejected.
            Return CBool(mDataRow("UseCustomReport"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("UseCustomReport") = Value
        End Set
    End Property

    ''' <summary>
    ''' Prefix to be used for all localised codes. This would in the main be "68" for the
    '''  UK, But could change if the software was used by other countries
    ''' </summary>
    ''' <value><see cref="system.string">String</see></value>
    ''' <returns>String</returns>
    ''' <remarks> property of type String(10)</remarks>
    <DisplayName("Label Prefix"),
    RadPropertyKey(TABLE_NAME, "LabelPrefix"),
    StringLength(10), Required(ErrorMessage:="Label Prefix is required")> _
    Public Property LabelPrefix() As String
        Get
            ' Trimmed on set like the other string columns.
            Return CStr(mDataRow("LabelPrefix"))
        End Get
        Set(ByVal Value As String)
            mDataRow("LabelPrefix") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' </summary>
    ''' <value>Array of Bytes</value>
    ''' <returns>Array of Bytes</returns>
    ''' <remarks></remarks>
    <DisplayName("Pallet Card Logo"),
    RadPropertyKey(TABLE_NAME, "PalletCardLogo")> _
    Public Property PalletCardLogo() As Byte()
        Get
            ' DBNull reads as Nothing. SaveRecordDbCommandCreateAddParameters sends DBNull for
            ' Nothing, so a missing logo round-trips as NULL.
            If IsDBNull(mDataRow("PalletCardLogo")) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow("PalletCardLogo"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("PalletCardLogo") = Value
        End Set
    End Property

    ''' <summary>
    ''' Link to Custom Pallet Card Report Format defining the layout of the page
    ''' </summary>
    ''' <value><see cref="system.Integer">Integer</see></value>
    ''' <returns>Integer</returns>
    ''' <remarks> property of type int</remarks>
    <DisplayName("Custom Pallet Card Report Format"),
    RadPropertyKey(TABLE_NAME, "CustomPalletCardReportFormatId"),
    Required(ErrorMessage:="Custom Pallet Card Report Format is required"), _
    UIHint("DDLCustomPalletCardReportFormats"),
    RadListFilter(True, 0)> _
    Public Property CustomPalletCardReportFormatId() As Integer
        Get
            ' Defaults to -1 on new rows, which the lazy CustomPalletCardReportFormat property
            ' treats as no linked record.
            Return CInt(mDataRow("CustomPalletCardReportFormatId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("CustomPalletCardReportFormatId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the lazy report format lookup, reused until CustomPalletCardReportFormatId
    ''' changes.
    ''' </summary>
    Private _customPalletCardReportFormat As CustomPalletCardReportFormat

    ''' <summary>
    ''' Returns a ref to a CustomPalletCardReportFormat object set to the appropriate record
    ''' </summary>
    ''' <returns><see cref="DorleZa.BusinessObjects.CustomPalletCardReportFormat">CustomPalletCardReportFormat</see></returns>
    ''' <remarks>Object instantiated and opened when first accessed</remarks>
    Public ReadOnly Property CustomPalletCardReportFormat() As CustomPalletCardReportFormat
        Get
            If _customPalletCardReportFormat Is Nothing Then
                ' Built on first access with this object's system arguments and transaction,
                ' starting from a blank row.
                _customPalletCardReportFormat = New CustomPalletCardReportFormat(mSysArgs, mDbTransaction)
                _customPalletCardReportFormat.AddNew()
            End If
            With _customPalletCardReportFormat
                ' A matching id means no query. A link of -1 resets to a blank record, and any
                ' other id is opened.
                If CInt(.ID) <> CustomPalletCardReportFormatId Then
                    If CustomPalletCardReportFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim mRes As IMethodResult = .OpenRecord(CustomPalletCardReportFormatId)
                        If mRes.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing makes the next access create a
                            ' new object. The With reference keeps .ClassNameAsWords usable in the
                            ' message.
                            _customPalletCardReportFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customPalletCardReportFormat
        End Get
    End Property


    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value><see cref="system.string">String</see></value>
    ''' <returns>String</returns>
    ''' <remarks> property of type String(10)</remarks>
    <DisplayName("Origin"),
    RadPropertyKey(TABLE_NAME, "Origin"),
    StringLength(10), Required(ErrorMessage:="Origin is required")> _
    Public Property Origin() As String
        Get
            ' Trimmed on set; StringLength allows up to 10 characters.
            Return CStr(mDataRow("Origin"))
        End Get
        Set(ByVal Value As String)
            mDataRow("Origin") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value><see cref="system.Boolean">Boolean</see></value>
    ''' <returns>Boolean</returns>
    ''' <remarks> property of type bit</remarks>
    <DisplayName("Use Fixed Label"),
    RadPropertyKey(TABLE_NAME, "UseFixedLabel"),
    UIHint("CheckBox")> _
    Public Property UseFixedLabel() As Boolean
        Get
            ' Plain flag stored as given; the column defaults to False.
            Return CBool(mDataRow("UseFixedLabel"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("UseFixedLabel") = Value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value><see cref="system.Integer">Integer</see></value>
    ''' <returns>Integer</returns>
    ''' <remarks> property of type int</remarks>
    <DisplayName("Fixed Label Template"),
    RadPropertyKey(TABLE_NAME, "FixedLabelTemplateId"),
    Required(ErrorMessage:="Fixed Label Template is required"), _
    UIHint("DDLFixedLabelTemplates"),
    RadListFilter(True, 0)> _
    Public Property FixedLabelTemplateId() As Integer
        Get
            ' ValidateRecord rejects 0 here; the -1 default is what the lazy FixedLabelTemplate
            ' property reads as no linked record.
            Return CInt(mDataRow("FixedLabelTemplateId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("FixedLabelTemplateId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the lazy fixed label template lookup, reused until FixedLabelTemplateId changes.
    ''' </summary>
    Private _fixedLabelTemplate As FixedLabelTemplate

    ''' <summary>
    ''' Returns a ref to a FixedLabelTemplate object set to the appropriate record
    ''' </summary>
    ''' <returns><see cref="DorleZa.BusinessObjects.FixedLabelTemplate">FixedLabelTemplate</see></returns>
    ''' <remarks>Object instantiated and opened when first accessed</remarks>
    Public ReadOnly Property FixedLabelTemplate() As FixedLabelTemplate
        Get
            If _fixedLabelTemplate Is Nothing Then
                ' Created on first access with this object's system arguments and transaction,
                ' starting from a blank row.
                _fixedLabelTemplate = New FixedLabelTemplate(mSysArgs, mDbTransaction)
                _fixedLabelTemplate.AddNew()
            End If
            With _fixedLabelTemplate
                ' Reopens only on an id change; -1 gives a blank template instead of a query.
                If CInt(.ID) <> FixedLabelTemplateId Then
                    If FixedLabelTemplateId = -1 Then
                        .AddNew()
                    Else
                        Dim mRes As IMethodResult = .OpenRecord(FixedLabelTemplateId)
                        If mRes.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is reset before throwing, so a retry opens a new object
                            ' rather than reusing the failed one.
                            _fixedLabelTemplate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _fixedLabelTemplate
        End Get
    End Property


    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value><see cref="system.Boolean">Boolean</see></value>
    ''' <returns>Boolean</returns>
    ''' <remarks> property of type 
    ''' </remarks>
    <DisplayName("Show Mixed Size"),
    RadPropertyKey(TABLE_NAME, "ShowMixedSize"),
    UIHint("CheckBox")> _
    Public Property ShowMixedSize() As Boolean
        Get
            ' The display flags from here down are read with CBool and written as given. Their
            ' columns default to False, so a new row has every flag off until set.
            Return CBool(mDataRow("ShowMixedSize"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("ShowMixedSize") = Value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value><see cref="system.Boolean">Boolean</see></value>
    ''' <returns>Boolean</returns>
    ''' <remarks> property of type 
    ''' </remarks>
    <DisplayName("Show Count With Size"),
    RadPropertyKey(TABLE_NAME, "ShowCountWithSize"),
    UIHint("CheckBox")> _
    Public Property ShowCountWithSize() As Boolean
        Get
            Return CBool(mDataRow("ShowCountWithSize"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("ShowCountWithSize") = Value
        End Set
    End Property

    ''' <summary>
    ''' Indicates whether the Marketer Logo is included on the pallet card
    ''' </summary>
    ''' <value><see cref="system.Boolean">Boolean</see></value>
    ''' <returns>Boolean</returns>
    ''' <remarks> property of type bit</remarks>
    <DisplayName("Show Marketer"),
    RadPropertyKey(TABLE_NAME, "ShowMarketer"),
    UIHint("CheckBox")> _
    Public Property ShowMarketer() As Boolean
        Get
            Return CBool(mDataRow("ShowMarketer"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("ShowMarketer") = Value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value><see cref="system.Boolean">Boolean</see></value>
    ''' <returns>Boolean</returns>
    ''' <remarks> property of type bit</remarks>
    <DisplayName("Include Packhouse Address"),
    RadPropertyKey(TABLE_NAME, "IncludePackhouseAddress"),
    UIHint("CheckBox")> _
    Public Property IncludePackhouseAddress() As Boolean
        Get
            Return CBool(mDataRow("IncludePackhouseAddress"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("IncludePackhouseAddress") = Value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value><see cref="system.string">String</see></value>
    ''' <returns>String</returns>
    ''' <remarks> property of type String</remarks>
    <DisplayName("Packhouse Address"),
    RadPropertyKey(TABLE_NAME, "PackhouseAddress"),
    DataType(DataType.MultilineText), Required(ErrorMessage:="Packhouse Address is required")> _
    Public Property PackhouseAddress() As String
        Get
            ' Trimmed on set. ValidateRecord does not test this field, so only the declared
            ' attributes express its required rule.
            Return CStr(mDataRow("PackhouseAddress"))
        End Get
        Set(ByVal Value As String)
            mDataRow("PackhouseAddress") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value><see cref="system.Boolean">Boolean</see></value>
    ''' <returns>Boolean</returns>
    ''' <remarks> property of type bit</remarks>
    <DisplayName("Replace Inspection Text"),
    RadPropertyKey(TABLE_NAME, "ReplaceInspectionText"),
    UIHint("CheckBox")> _
    Public Property ReplaceInspectionText() As Boolean
        Get
            Return CBool(mDataRow("ReplaceInspectionText"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("ReplaceInspectionText") = Value
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value><see cref="system.string">String</see></value>
    ''' <returns>String</returns>
    ''' <remarks> property of type String</remarks>
    <DisplayName("Inspection Text"),
    RadPropertyKey(TABLE_NAME, "InspectionText"),
    DataType(DataType.MultilineText), Required(ErrorMessage:="Inspection Text is required")> _
    Public Property InspectionText() As String
        Get
            ' Trimmed on set, so surrounding whitespace in the replacement inspection text is not
            ' stored.
            Return CStr(mDataRow("InspectionText"))
        End Get
        Set(ByVal Value As String)
            mDataRow("InspectionText") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value><see cref="system.Boolean">Boolean</see></value>
    ''' <returns>Boolean</returns>
    ''' <remarks> property of type bit</remarks>
    <DisplayName("Show Handling Unit"),
    RadPropertyKey(TABLE_NAME, "ShowHandlingUnit"),
    UIHint("CheckBox")> _
    Public Property ShowHandlingUnit() As Boolean
        Get
            Return CBool(mDataRow("ShowHandlingUnit"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("ShowHandlingUnit") = Value
        End Set
    End Property

#End Region

    Public Overrides Sub AddNew()

        ' The state flags are reset before the row is replaced, so nothing from the previous
        ' record survives as OldId or deletion state. Cached lookup objects are kept but are
        ' checked against the new row's -1 ids on their next access. CreatedDateTime is set
        ' because its column has no default.
        mbIsNew = True

        'Set Old Id as 0 since this is a new record
        OldId = 0

        RecordIsDeleted = False

        'Creates an empty DataRow for mDataTable
        mDataRow = Me.CreateDataRow()

        mDataRow("CreatedDateTime") = Date.Now()
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub


    Public Overrides Sub Clone()
        ' Keeps every current field value but clears the id and OldId and marks the record new, so
        ' the next SaveRecord inserts a copy. If the code is unchanged,
        ' ValidateRecordUsingDatabase finds the original row (id not 0) with the same code and
        ' rejects the save.
        mbIsNew = True
        OldId = 0
        mDataRow("PalletCardFormatId") = 0
    End Sub

    ''' <summary>
    ''' Combines the Record count functionality with any additional Validations at the Business Object Level
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>True if only one record is found matching specified parameters</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        ' Delegates unchanged to the base check.
        Return MyBase.RecordExists(filterArgs)

    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Otherwise CInt converts the value, so a
        ' non-numeric value throws InvalidCastException before any filtering.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' A fresh instance is built only for its DataTable, whose NewRow carries the column
        ' defaults. The base overload receives that default row together with the ordered field
        ' list.
        Dim newDataTable As New PalletCardFormat(mSysArgs, mDbTransaction)
        Dim defaultDataRow As DataRow = newDataTable.mDataTable.NewRow
        Me.InitDataRow(dataRow, defaultDataRow, FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Calls the base generic lookup with Integer as the id type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        ' Same order as the DataTable columns and OpenRecordSelect.
        Return FieldNames.ToArray()
    End Function


#End Region

#Region "  Record Handling  "

    ''' <summary>
    ''' 	Opens a PalletCardFormat Record by id
    ''' </summary>
    ''' <param name="value"><see cref="system.object">Object</see></param>
    ''' <returns>
    '''     <see cref="system.interfaces.imethodresult">IMethodResult</see>
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0 in VB, so Nothing also fails here without a query, while DBNull makes
        ' CInt throw. Any non-zero id goes to the filter path.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments

        With filterArgs
            ' The filter is cleared before the id criterion is set, so only the id and whatever
            ' ClearFilterParameters leaves in place apply.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByPalletCardFormatCode(ByVal palletCardFormatCode As String) _
                        As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The code is matched as given, without the Trim that the property setter applies to
            ' stored codes.
            .PalletCardFormatCode("=") = palletCardFormatCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Determines if a record already exists for the specified PalletCardFormatCode field values
    ''' </summary>
    ''' <returns>True if only one record is found matching specified parameters</returns>
    ''' <remarks></remarks>
    Public Function RecordExistsForPalletCardFormatCode(ByVal palletCardFormatCode As String) _
                        As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Same filter as OpenRecordByPalletCardFormatCode, passed to RecordExists instead of
            ' opened.
            .PalletCardFormatCode("=") = palletCardFormatCode
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' 	Saves the current open PalletCardFormat Record or inserts a new PalletCardFormat Record
    ''' </summary>
    ''' <returns>
    '''     <see cref="system.interfaces.imethodresult">IMethodResult</see>
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        ' Delegates to the base implementation.
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' 	Override to allow explicitly overriding BroadCast of record events.
    ''' </summary>
    ''' <param name="broadCastEvents">
    '''     False to suppress Broadcast events
    ''' </param>
    ''' <returns>
    '''     <see cref="system.interfaces.imethodresult">IMethodResult</see>
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        ' The action is chosen before saving because a successful insert clears mbIsNew. Audit and
        ' broadcast still need to report RecordAdded.
        Dim myRes As IMethodResult = New MethodResult
        Dim objAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            objAction = IObjectEvents.zalbeRexAction.RecordAdded
        Else
            objAction = IObjectEvents.zalbeRexAction.RecordChanged
        End If

        ' Windows and localhost web clients go through DalvaVanProvider. Every other client
        ' type runs SQL against mDb directly.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UsingWindowsClient, ISystemArguments.ClientTypeIndex.UsingLocalhostWebClient
                Dim providerResult As New MethodResult
                With providerResult
                    ' On provider clients, DalvaVanProvider does the validation and the
                    ' writing. None of the checks below run, and this method does not update
                    ' mbIsNew or OldId.
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        ' Events are broadcast only on a successful provider save, using ID as it
                        ' stands after the provider call.
                        If broadCastEvents Then
                            Broadcast(objAction, ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.ProviderFailure
                    End If
                End With
                Return providerResult
            Case Else

                ' Reset at the start so only a concurrency miss during this call leaves
                ' ReOpenRequired set.
                ReOpenRequired = False
                ' In-memory rules run first, and the database checks append to the same list. Any
                ' entry stops the save with all messages together, before any write. For example,
                ' an empty code plus a stale timestamp return two entries.
                Dim errorList As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errorList)
                If errorList.Count > 0 Then
                    Return New MethodResult(errorList)
                End If

                ' With nothing changed the method reports Success without writing. The database
                ' checks above have already run, and mbIsNew and OldId stay as they were.
                If Not HasChanges() Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' mbIsNew is passed as bIsInsert, so the statement choice and the timestamp
                    ' parameter direction agree.
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE's WHERE includes the timestamp, so a row changed elsewhere since
                    ' it was read matches nothing. ReOpenRequired tells the caller to reload. The
                    ' row keeps its pending changes and mbIsNew is untouched.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        ' On insert, the id from SCOPE_IDENTITY replaces the row's 0, so ID, the
                        ' audit and the broadcast all see the new key.
                        mDataRow("PalletCardFormatId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    ' The literal is never empty, so the timestamp from the trailing SELECT is
                    ' always copied back. Without it, the next UPDATE would compare against the
                    ' old value and match no rows.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    'Save User Audit values at this point after Identity Fields for the main
                    '   table have been evaluated.
                    SaveRecordAudit(objAction)

                    ' Runs after the audit, marking the row's current values as its original
                    ' values.
                    mDataRow.AcceptChanges()

                    ' Broadcasts the real id, which for an insert was only known after the
                    ' statement ran.
                    If broadCastEvents Then
                        Broadcast(objAction, ID)
                    End If

                    ' OldId now addresses the saved row for the next UPDATE's WhereId, and
                    ' clearing mbIsNew makes the next save an update.
                    OldId = ID
                    mbIsNew = False
                    myRes.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception, including SQL errors, becomes a failed result. The OldId and
                    ' mbIsNew assignments are skipped, so they keep their earlier values.
                    myRes = New MethodResult("Error Saving Pallet Card Format", ex)
                End Try
        End Select
        Return myRes
    End Function


    ''' <summary>
    ''' Provider clients delegate to DalvaVanProvider, and its error text comes back in
    ''' ErrorMessage. Other clients stop at the first result that is not Success, and items
    ''' processed before it are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData( _
        ByVal datObject As Torvovia.Interfaces.IDataObject, _
        ByVal parentObjectTypeName As String, _
       ByVal parentId As Object, _
       ByVal checkedValues() As Object, _
       ByVal unCheckedValues() As Object, _
       ByVal optionalArgument As Object) As IMethodResult

        ' The summary above covers the provider split. The non-provider branch converts parentId
        ' with CInt first, so a non-numeric parent id throws before any record is touched.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UsingWindowsClient, ISystemArguments.ClientTypeIndex.UsingLocalhostWebClient
                    Dim providerResult As New MethodResult
                    With providerResult
                        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, _
                            parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, _
                            .ErrorMessage) Then

                            ' ErrorMessage is filled by the provider call and returned with the
                            ' status.
                            .Result = IMethodResult.MethodResultStatus.Success
                        Else
                            .Result = IMethodResult.MethodResultStatus.ProviderFailure
                        End If
                    End With
                    Return providerResult
            Case Else
                'Default to SystemArguments.ClientTypeIndex.UsingMySQL

                Dim parentIdValue As Integer = CInt(parentId)

                ' A single arguments object serves both loops, with its parameters cleared at the
                ' start of each item.
                Dim args As New FilterArguments

            With args
                Dim childId As Integer
                For i As Integer = 0 To checkedValues.Length - 1
                    childId = CInt(checkedValues(i))
                        'Check if record exists already
                        .ClearFilterParameters()
                        If Not RecordExists(args) Then
                            'Record Does not Exist so Add it.
                            AddNew()
                            ' SaveRecord(False) suppresses broadcasts for each added row, and the
                            ' first failure is returned at once.
                            Dim res As IMethodResult = SaveRecord(False)
                            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return res
                            End If
                        End If
                Next

                For i As Integer = 0 To unCheckedValues.Length - 1
                    childId = CInt(unCheckedValues(i))
                        'Check if record exists
                        .ClearFilterParameters()
                        ' The unchecked loop filters on the item's id and deletes only rows that
                        ' exist, with broadcasts off and warnings ignored.
                        .Id("=") = childId
                        If RecordExists(args) Then
                            ' Record does exist so delete it
                            EnforceDelete = True
                            ' EnforceDelete was set True just before this call and is not reset
                            ' afterwards. It stays True on this object, changing later
                            ' DeleteRecord calls and GetDeleteFilterArguments.
                            Dim res As IMethodResult = _
                                DeleteRecordsByFilterArguments(args, False, True)

                            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return res
                            End If

                        End If
                Next
            End With
                ' Reached only when every add and every delete returned Success.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' Passes through to the base. SaveRecord uses it to skip the write when nothing
            ' changed.
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Returns the appropriate InsertCommandText and InsertParameters
    '''   or UpdateCommandText and UpdateParameters depending on bIsInsertType
    ''' </summary>
    ''' <param name="myDb">Database Instance</param>
    ''' <param name="bIsInsert">True if sp to be used to make a new record</param>
    ''' <value>
    '''     SP Names in the format [dbo].[s_PalletCardFormatSave][d_PalletCardFormatSave] or String containing SQL Statement depending on bIsInsertType
    '''     SQL Parameters from the listed fields
    ''' </value>
    ''' <returns>
    '''     SP Names in the format [dbo].[s_PalletCardFormatSave][d_PalletCardFormatSave] or String containing SQL Statement depending on bIsInsertType
    '''     SQL Parameters from the listed fields
    ''' </returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        ' The statement is picked from the mbIsNew field, while bIsInsert only sets the timestamp
        ' parameter's direction. SaveRecord passes mbIsNew, so the two always match on that path.
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        ' Both statements use the same parameter names, so one routine adds them for either case.
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sqlInsert As New StringBuilder
        ' The column list leaves out PalletCardFormatId, CreatedDateTime and ConcurTimeStamp. The
        ' id and timestamp come back through the trailing SELECT. A new column must be added here,
        ' to the VALUES list and to the parameter routine.
        sqlInsert.Append("INSERT INTO [dbo].[PalletCardFormat](")
            sqlInsert.Append("PalletCardFormatCode")
            sqlInsert.Append(", PalletCardFormatDescription")
            sqlInsert.Append(", LayoutDefinition")
            sqlInsert.Append(", DeletedDate")
            sqlInsert.Append(", PalletCardTypeId")
            sqlInsert.Append(", UseCustomReport")
            sqlInsert.Append(", LabelPrefix")
            sqlInsert.Append(", PalletCardLogo")
            sqlInsert.Append(", CustomPalletCardReportFormatId")
            sqlInsert.Append(", Origin")
            sqlInsert.Append(", UseFixedLabel")
            sqlInsert.Append(", FixedLabelTemplateId")
            sqlInsert.Append(", ShowMixedSize")
            sqlInsert.Append(", ShowCountWithSize")
            sqlInsert.Append(", ShowMarketer")
            sqlInsert.Append(", IncludePackhouseAddress")
            sqlInsert.Append(", PackhouseAddress")
            sqlInsert.Append(", ReplaceInspectionText")
            sqlInsert.Append(", InspectionText")
            sqlInsert.Append(", ShowHandlingUnit")
            sqlInsert.Append(") VALUES(")
            sqlInsert.Append(" @PalletCardFormatCode")
            sqlInsert.Append(", @PalletCardFormatDescription")
            sqlInsert.Append(", @LayoutDefinition")
            sqlInsert.Append(", @DeletedDate")
            sqlInsert.Append(", @PalletCardTypeId")
            sqlInsert.Append(", @UseCustomReport")
            sqlInsert.Append(", @LabelPrefix")
            sqlInsert.Append(", @PalletCardLogo")
            sqlInsert.Append(", @CustomPalletCardReportFormatId")
            sqlInsert.Append(", @Origin")
            sqlInsert.Append(", @UseFixedLabel")
            sqlInsert.Append(", @FixedLabelTemplateId")
            sqlInsert.Append(", @ShowMixedSize")
            sqlInsert.Append(", @ShowCountWithSize")
            sqlInsert.Append(", @ShowMarketer")
            sqlInsert.Append(", @IncludePackhouseAddress")
            sqlInsert.Append(", @PackhouseAddress")
            sqlInsert.Append(", @ReplaceInspectionText")
            sqlInsert.Append(", @InspectionText")
            sqlInsert.Append(", @ShowHandlingUnit")
        ' Runs in the same batch, so SCOPE_IDENTITY returns the id this INSERT created, and the
        ' same SELECT reads that row's timestamp. Both land in output parameters that SaveRecord
        ' reads.
        sqlInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & _
                    "[dbo].[PalletCardFormat] WHERE PalletCardFormatId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sqlInsert.ToString())
    End Function


    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sqlUpdate As New StringBuilder
        ' The SET list comes from the base's SaveRecordUpdateSQLGet. Its parameter names must
        ' match those added in SaveRecordDbCommandCreateAddParameters.
        sqlUpdate.Append("UPDATE [dbo].[PalletCardFormat] SET ")
        sqlUpdate.Append(SaveRecordUpdateSQLGet())
        ' Matches only the row with both the loaded id and the loaded timestamp, which SaveRecord
        ' treats as the concurrency check.
        sqlUpdate.Append(" WHERE PalletCardFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT runs whether or not the UPDATE matched. It sets ReturnId to the
        ' WHERE id and refreshes the timestamp output, which SaveRecord reads only after a
        ' successful update.
        sqlUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletCardFormat] WHERE PalletCardFormatId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sqlUpdate.ToString)
        ' OldId, the id last loaded or saved, addresses the stored row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter types mirror the DataTable column types. String values arrive already trimmed
        ' by the property setters.
        myDb.AddInParameter(myDbCommand, "PalletCardFormatCode", DbType.String, PalletCardFormatCode)
        myDb.AddInParameter(myDbCommand, "PalletCardFormatDescription", DbType.String, PalletCardFormatDescription)
        myDb.AddInParameter(myDbCommand, "LayoutDefinition", DbType.String, LayoutDefinition)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "PalletCardTypeId", DbType.Int32, PalletCardTypeId)
        myDb.AddInParameter(myDbCommand, "UseCustomReport", DbType.Boolean, UseCustomReport)
        myDb.AddInParameter(myDbCommand, "LabelPrefix", DbType.String, LabelPrefix)
        ' A missing logo is sent as DBNull so the column is stored as NULL, matching the getter's
        ' DBNull-to-Nothing mapping.
        If PalletCardLogo Is Nothing OrElse IsDBNull(PalletCardLogo) Then
           myDb.AddInParameter(myDbCommand, "PalletCardLogo", DbType.Binary, DBNull.Value)
        Else
           myDb.AddInParameter(myDbCommand, "PalletCardLogo", DbType.Binary, PalletCardLogo)
        End If
        myDb.AddInParameter(myDbCommand, "CustomPalletCardReportFormatId", DbType.Int32, CustomPalletCardReportFormatId)
        myDb.AddInParameter(myDbCommand, "Origin", DbType.String, Origin)
        myDb.AddInParameter(myDbCommand, "UseFixedLabel", DbType.Boolean, UseFixedLabel)
        myDb.AddInParameter(myDbCommand, "FixedLabelTemplateId", DbType.Int32, FixedLabelTemplateId)
        myDb.AddInParameter(myDbCommand, "ShowMixedSize", DbType.Boolean, ShowMixedSize)
        myDb.AddInParameter(myDbCommand, "ShowCountWithSize", DbType.Boolean, ShowCountWithSize)
        myDb.AddInParameter(myDbCommand, "ShowMarketer", DbType.Boolean, ShowMarketer)
        myDb.AddInParameter(myDbCommand, "IncludePackhouseAddress", DbType.Boolean, IncludePackhouseAddress)
        myDb.AddInParameter(myDbCommand, "PackhouseAddress", DbType.String, PackhouseAddress)
        myDb.AddInParameter(myDbCommand, "ReplaceInspectionText", DbType.Boolean, ReplaceInspectionText)
        myDb.AddInParameter(myDbCommand, "InspectionText", DbType.String, InspectionText)
        myDb.AddInParameter(myDbCommand, "ShowHandlingUnit", DbType.Boolean, ShowHandlingUnit)

        Dim mySqlParameter As SqlClient.SqlParameter
        ' The timestamp parameter is added on the SqlCommand directly so its Direction can be set.
        ' The DirectCast throws InvalidCastException if the database object builds a command of
        ' another provider type.
        mySqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' In a single-line If, statements after Else joined by a colon all belong to the Else. An
        ' insert gets an output-only parameter with no value, and an update sends the current
        ' timestamp in and receives the new one back.
        If bIsInsert Then mySqlParameter.Direction = ParameterDirection.Output Else mySqlParameter.Direction = ParameterDirection.InputOutput : mySqlParameter.Value = ConcurTimeStamp
        ' Filled by SCOPE_IDENTITY on insert and by the WHERE id on update. SaveRecord reads it
        ' only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Rule to ensure that date and time ranges are valid - Can be used by DescendantClass
    ''' </summary>
    ''' <remarks></remarks>
      Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

          ' Checks only the code, the description and the three lookup ids. Each result is keyed
          ' by its column name so a UI can place the message.
          Dim errorList As New List(Of IValidateRecordResult)

            ' Setters trim, so a code entered as spaces is stored as "" and fails here.
            If String.IsNullOrEmpty(PalletCardFormatCode) Then
          errorList.Add(New ValidateRecordResult("PalletCardFormatCode", "Code must be specified."))
            End If

            If String.IsNullOrEmpty(PalletCardFormatDescription) Then
          errorList.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
            End If

            ' Only 0 is rejected, so the -1 default on a new row passes this check.
            If PalletCardTypeId = 0 Then
          errorList.Add(New ValidateRecordResult("PalletCardTypeId", "Pallet Card Type must be specified."))
        End If

        If FixedLabelTemplateId = 0 Then
            errorList.Add(New ValidateRecordResult("FixedLabelTemplateId", "Fixed Label Template must be specified."))
        End If

        ' With UseCustomReport True, the id must be positive, so both -1 and 0 fail. With it
        ' False, only 0 fails, so -1 passes. For example, False with -1 adds no error, but True
        ' with -1 does.
        Select Case UseCustomReport
            Case True
                If CustomPalletCardReportFormatId <= 0 Then
                    errorList.Add(New ValidateRecordResult("CustomPalletCardReportFormatId",
                            "Custom pallet card report format must be specified."))
                End If
            Case False
                If CustomPalletCardReportFormatId = 0 Then
                    errorList.Add(New ValidateRecordResult("CustomPalletCardReportFormatId", "Custom pallet card report format must be specified."))
                End If
        End Select

        Return errorList

    End Function

    ''' <summary>
    ''' Rules to ensure that non unique record entries do not get entered perform time table integrity checks - Can be used by DescendantClass
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Uniqueness is tested by counting other rows with the same code. A new record's ID is 0,
        ' so any stored row with that code counts. A saved record with ID 7 excludes itself
        ' through the Id <> 7 criterion.
        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .PalletCardFormatCode("=") = PalletCardFormatCode
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("PalletCardFormatCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If


        ' Checks the stored timestamp before any write, so a stale record fails validation with a
        ' message. The UPDATE's WHERE clause repeats the check in SQL.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub


    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so the filter branch always runs.
        If "ConcurTimeStamp".Length = 0 Then
            'Get associated table to check if concurTimeStamp exists (being used)
            Return True
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                ' Uses OldId with the current timestamp, so the check targets the row as last
                ' loaded, and hands the filter to the base overload.
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With

            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function


#Region " Record Deleting "


    ''' <summary>
    ''' 	Deletes the PalletCardFormat Record for the passed record id
    ''' </summary>
    ''' <param name="value">
    '''     <see cref="system.object">object</see>
    ''' </param>
    ''' <param name="broadCastEvents">
    '''     False to suppress Broadcast events
    ''' </param>
    ''' <returns>
    '''     <see cref="system.interfaces.imethodresult">IMethodResult</see>
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, _
                            ByVal broadCastEvents As Boolean, _
                            ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals compares type as well as value, so only a boxed Integer zero is caught here. A
        ' zero of another numeric type goes on to OpenRecord, whose CInt check returns Failure,
        ' and that result is returned below.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " record where PalletCardFormatId has not been specified.")

        Dim myRes As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UsingWindowsClient, ISystemArguments.ClientTypeIndex.UsingLocalhostWebClient
                myRes = New MethodResult
                With myRes
                    ' The provider receives EnforceDelete and ignoreWarnings. The broadcast uses
                    ' the passed value rather than ID.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.ProviderFailure
                    End If
                End With
                Return myRes
            Case Else

                Try


                    ' Opening first loads the stored DeletedDate and makes the target record this
                    ' object's open record.
                    myRes = OpenRecord(value)
                    'do not try to delete if already deleted or On Hold
                    If myRes.Result = IMethodResult.MethodResultStatus.Success AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If myRes.Result <> IMethodResult.MethodResultStatus.Success Then
                        'Record was not successfully opened
                        'Discontinue with Deletion
                        Return myRes
                    End If

                    ' Always passes True for ignoreWarnings, so the caller's ignoreWarnings
                    ' reaches only DeleteChildren.
                    myRes = Me.DeleteRecordOK(value, True)
                    If myRes.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myRes
                    End If


                    'Delete Children tied to this table first
                    'This is in case ATS is NOT used
                    myRes = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' DeleteChildren in this class always reports Success, so this check never
                    ' stops the delete here.
                    If myRes.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myRes
                    End If

                    ' Fresh arguments, cleared, then filtered on the id alone to build the delete
                    ' command.
                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    ' The Using block disposes the command after execution on the shared
                    ' transaction.
                    Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(args)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                    End Using

                    ' Only the in-memory flag is set; the row's DeletedDate is not updated here.
                    RecordIsDeleted = True

                    'Save User Audit values at this point after Identity Fields for the main
                    '   table have been evaluated.
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' Only SqlExceptions with this Number get the foreign-key wording from
                    ' CoreApplication. Every other exception gets the generic text with
                    ' ex.Message.
                    If TypeOf ex Is SqlClient.SqlException Then
                        Select Case DirectCast(ex, SqlClient.SqlException).Number
                            Case 547
                                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End Select
                    End If
                    Return New MethodResult("Error Deleting 'Pallet Card Format' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Function performs business logic checks before performing the delete
    ''' </summary>
    ''' <param name="value">Id of the Pallet Card Format to be checked for deletion</param>
    ''' <param name="ignoreWarnings">Deletion to proceed regardless of Warning Message(s)</param>
    ''' <returns>Warning or Error Message.  If no messages then deletion allowed</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, _
                                ByVal ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as Failure, and the provider path fills both messages before setting
        ' the status. On the direct path nothing here sets either message. Errors block even when
        ' warnings are ignored, warnings block only when not ignored, and with neither message set
        ' the method returns Success.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)
        With result

            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.UsingWindowsClient, ISystemArguments.ClientTypeIndex.UsingLocalhostWebClient
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failure
                    End If
                    Return result
                Case Else
                    'Check for warnings
                    If Len(.ErrorMessage) > 0 Then
                        Return result
                    End If

                    If ignoreWarnings Then
                        'Perform Deletion
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If Len(.WarningMessage) > 0 Then
                        Return result
                    End If

                    .Result = IMethodResult.MethodResultStatus.Success
                    Return result
            End Select
        End With
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, _
        ByVal broadCastEvents As Boolean, _
        ByVal ignoreWarnings As Boolean, _
        ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The template instance is created with the system arguments only, without this object's
        ' transaction.
        Return Me.DeleteRecordsByIds(New PalletCardFormat(mSysArgs), _
                        ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' 	Deletes All PalletCardFormat Records
    ''' </summary>
    ''' <returns>
    '''     <see cref="system.interfaces.imethodresult">IMethodResult</see>
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        'Create instance of Filter Arguments so that we can use the method
        '   which lets us use any field as a filter for one or all
        '   record deletions

        Dim args As New FilterArguments

        ' No criteria beyond what the FilterArguments constructor sets up, with broadcasts off and
        ' warnings not ignored.
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function


    ''' <summary>
    ''' 	Deletes Dependent record data in tables where ATS is NOT used
    ''' </summary>
    ''' <param name="value">
    '''     <see cref="system.object">object</see>
    ''' </param>
    ''' <param name="broadCastEvents">
    '''     False to suppress Broadcast events
    ''' </param>
    ''' <returns>
    '''     <see cref="system.interfaces.imethodresult">IMethodResult</see>
    ''' </returns>
    ''' <remarks>And all Children that needDeletion</remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, _
                                ByVal broadCastEvents As Boolean, _
                                ByVal ignoreWarnings As Boolean) As IMethodResult
        ' No dependent records are deleted here. The method always reports Success, which
        ' DeleteRecord requires before the main delete runs.
        Try


            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Pallet Card Format", ex)
        End Try
    End Function


    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        ' With EnforceDelete set, the fresh arguments go through ClearFilterParameters before the
        ' caller adds its criterion. Otherwise they keep whatever the constructor's
        ' AddDefaultDeletedDateParameter call set up.
        If EnforceDelete Then
            'Clear existing filter criteria to ensure that all records are deleted
            args.ClearFilterParameters()
        End If
        Return args
    End Function

    Public Function DeleteRecordsByPalletCardTypeId(ByVal value As Integer, _
                                ByVal bBroadCastEvents As Boolean, _
                                ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every format linked to the given pallet card type through the base filtered
        ' delete.
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.PalletCardTypeId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomPalletCardReportFormatId(ByVal value As Integer, _
                                ByVal bBroadCastEvents As Boolean, _
                                ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Same pattern, filtering on the linked custom report format.
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.CustomPalletCardReportFormatId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByFixedLabelTemplateId(ByVal value As Integer, _
                                ByVal bBroadCastEvents As Boolean, _
                                ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Same pattern, filtering on the linked fixed label template.
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.FixedLabelTemplateId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Restores the DeletedDate field, Deleted records in Dependent Tables with the same Time Stamp so that they too are restored
    ''' </summary>
    ''' <param name="value">Unique Identifier of the row to be undeleted</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The literal is never empty, so this early exit never runs.
        If "DeletedDate".Length = 0 Then
            Return
        End If

        ' Create a New PalletCardFormat record object and Open the target record that is not currently deleted
        Dim obj As New PalletCardFormat(mSysArgs, mDbTransaction)
        ' A separate instance does the work, so this object's open record is untouched. A failed
        ' open throws ApplicationException with the open's message.
        Dim myRes As IMethodResult = obj.OpenRecord(value)
        If myRes.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(myRes.ErrorMessage)
        End If

        'Establish Time Stamp for the record & remove any DeletedDate value
        Dim dte As Date = obj.DeletedDate.AddMinutes(-1)
        ' The setter also clears RecordIsDeleted. SaveRecord then runs full validation, so a code
        ' now taken by another row or a stale timestamp makes this method throw.
        obj.DeletedDate = Constants.EmptyDateValue
        myRes = obj.SaveRecord
        If myRes.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(myRes.ErrorMessage)
        End If
        ReActivateChildRecords(value, dte)
    End Sub

    ''' <summary>
    ''' No dependent records exist for this class to restore.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#End Region


    Public Function PalletCardFormats() As IQueryable(Of PalletCardFormat)
        ' New arguments carry the default DeletedDate parameter from the FilterArguments
        ' constructor.
        Return PalletCardFormats(New FilterArguments())
    End Function

    Private Function PalletCardFormats(ByVal filterArgs As IFilterArguments) As IQueryable(Of PalletCardFormat)
        ' Runs the SQL directly with no client-type switch, so provider clients also query the
        ' database here. Each row becomes its own instance sharing the system arguments and
        ' transaction.
        Dim items As New List(Of PalletCardFormat)

        Dim sqlSelect As String = "SELECT " & _
                            " PalletCardFormatId," & _
                            " PalletCardFormatCode," & _
                            " PalletCardFormatDescription," & _
                            " LayoutDefinition," & _
                            " DeletedDate," & _
                            " CreatedDateTime," & _
                            " ConcurTimeStamp," & _
                            " PalletCardTypeId," & _
                            " UseCustomReport," & _
                            " LabelPrefix," & _
                            " PalletCardLogo," & _
                            " CustomPalletCardReportFormatId," & _
                            " Origin," & _
                            " UseFixedLabel," & _
                            " FixedLabelTemplateId," & _
                            " ShowMixedSize," & _
                            " ShowCountWithSize," & _
                            " ShowMarketer," & _
                            " IncludePackhouseAddress," & _
                            " PackhouseAddress," & _
                            " ReplaceInspectionText," & _
                            " InspectionText," & _
                            " ShowHandlingUnit" & _
                   " FROM [dbo].[PalletCardFormat]"

        ' The where text is left empty; the filter arguments are passed to CreateCommand alongside
        ' it.
        Dim sqlWhere As String = String.Empty

        Dim dt As DataTable
        Dim itm As PalletCardFormat

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, _
                                          filterArgs, sqlSelect, _
                                          sqlWhere)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dt.Rows
            itm = New PalletCardFormat(mSysArgs, mDbTransaction)
            itm.OpenRecordByDataRow(dr)
            items.Add(itm)
        Next
        ' Every row is loaded first, so LINQ operators on the result run in memory over the array.
        Return items.ToArray().AsQueryable()
    End Function

    ''' <summary>
    ''' Applied by ListAsDataTable to the non-provider list query.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletCardFormatDescription"

    ''' <summary>
    ''' The INNER JOIN drops any format whose PalletCardTypeId has no matching type row, so a format
    ''' still on the -1 default does not appear in the list.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PalletCardFormat.PalletCardFormatId, PalletCardFormat.PalletCardFormatCode AS [Pallet Card Format Code], PalletCardFormat.PalletCardFormatDescription AS [Pallet Card Format Description], PalletCardType.PalletCardTypeId FROM PalletCardFormat INNER JOIN PalletCardType ON PalletCardFormat.PalletCardTypeId = PalletCardType.PalletCardTypeId"

    Public Overrides Function ListAsDataTable() As DataTable

        Return Me.ListAsDataTable(New FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        'Determine ADO.NET CommandString to be Used
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.UsingWindowsClient, ISystemArguments.ClientTypeIndex.UsingLocalhostWebClient

                ' Provider clients receive the filter arguments unchanged and build their own
                ' query.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                'Default to SystemArguments.ClientTypeIndex.UsingMySQL
                Dim sqlBody As String
                Dim sqlOrderBy As String
                Dim exceptList As String
                ' Only an empty OptionalStringArgument is supported. Any other value throws
                ' SystemException before any SQL is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        'Original ADO.NET Code
                        sqlBody = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        exceptList = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the same arguments that are passed to
                ' CreateCommand.
                Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

                Dim dt As DataTable
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, _
                                sqlBody, sqlWhere, sqlOrderBy, exceptList)
                    dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
                Return dt

        End Select
    End Function

    ''' <summary>
    ''' Used to populate Combo Lists
    '''   based on View created for List Screens
    ''' </summary>
    ''' <returns>Datatable optimal for populating UI Combo Box control</returns>
    ''' <remarks>The View used for all List Screens returns a more rigourous query
    ''' than what is need for the Combo Box.  This allows the Datatable to be smaller
    ''' and thus take up fewer resources</remarks>
    Public Overrides Function FetchListForComboControl() As DataTable

        ' Uses fresh arguments, which start with the constructor's default DeletedDate parameter.
        Return Me.FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Used to populate Combo Lists
    '''   based on View created for List Screens
    ''' </summary>
    ''' <returns>Datatable optimal for populating UI Combo Box control</returns>
    ''' <remarks>The View used for all List Screens returns a more rigourous query
    ''' than what is need for the Combo Box.  This allows the Datatable to be smaller
    ''' and thus take up fewer resources</remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim exceptList As String


        ' Only an empty OptionalStringArgument is supported; any other value throws before a query
        ' is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""

                exceptList = ""
                sqlOrderBy = ""

                sqlSelect = "SELECT " & _
                    " [dbo].[PalletCardFormat].PalletCardFormatId As [ID]," & _
                    " [dbo].[PalletCardFormat].PalletCardFormatCode AS [Code]" & _
                    " FROM [dbo].[PalletCardFormat]"

                sqlOrderBy = " ORDER BY [dbo].[PalletCardFormat].PalletCardFormatCode ASC"

                ' This join is the query that reaches the base call. It adds the pallet card
                ' type's code as Type and uses the code ordering set above. The INNER JOIN drops
                ' formats with no matching type.
                sqlSelect = "SELECT PalletCardFormat.PalletCardFormatId AS ID, PalletCardFormat.PalletCardFormatCode AS Code, PalletCardType.PalletCardTypeCode AS Type FROM PalletCardFormat INNER JOIN PalletCardType ON PalletCardFormat.PalletCardTypeId = PalletCardType.PalletCardTypeId"


                With DirectCast(filterArgs, FilterArguments)

                ' Changes the caller's own arguments object, and the DirectCast throws
                ' InvalidCastException for other IFilterArguments types. With ShowSystemDefault
                ' False and no id filter, the Id getter returns 0, so Id > 0 is added; a caller
                ' that already set a positive id filter is left alone.
                If Not ShowSystemDefault And .Id() <= 0 Then
                    .Id(">") = 0
                End If
                End With


            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        ' The base overload receives the assembled select, where, order and except pieces.
        Return Me.FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, exceptList)

    End Function

    ''' <summary>
    ''' Used to test values for uniquesness
    '''   based on View created for List Screens
    ''' </summary>
    ''' <returns>True if the record does not exist matching specified columns </returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) _
                        As Boolean
        ' The local array shadows the nested FieldNames class inside this method. Uniqueness is
        ' tested against the rows of the given DataTable, not the database.
        Dim FieldNames() As String = {"PalletCardFormatCode"}
        FieldNames = GetMappedFieldNames(FieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, FieldNames)
    End Function


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim exceptList As String = String.Empty
        ' The empty string is passed as the orderBySql argument, so no ORDER BY text is supplied
        ' from here.
        Return FetchList(filterArgs, exceptList)
    End Function

    ''' <summary>
    ''' FetchDataSet method for flexible read-only sql queries
    ''' </summary>
    ''' <param name="fetchName"></param>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.UsingWindowsClient, ISystemArguments.ClientTypeIndex.UsingLocalhostWebClient
                ' Provider clients handle named fetches themselves.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                'Default to SystemArguments.ClientTypeIndex.UsingMySQL

                Select Case fetchName
                    Case Else
                        ' This class defines no named fetches, so any fetchName throws
                        ' SystemException on non-provider clients.
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Special methods for updating or deleting
    ''' </summary>
    ''' <param name="methodName"></param>
    ''' <param name="szData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String _
                    , ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.UsingWindowsClient, ISystemArguments.ClientTypeIndex.UsingLocalhostWebClient

                ' Provider clients run the named operation and fill errmsg themselves.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                'Default to SystemArguments.ClientTypeIndex.UsingMySQL
                Select Case methodName
                    Case Else
                        'Method Name not recognised
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False

                End Select
        End Select
    End Function
    ''' <summary>
    ''' Used for special data processing by specialized Data Class Methods
    ''' </summary>
    ''' <param name="fetchName"></param>
    ''' <param name="dsData"></param>
    ''' <returns>
    '''     <see cref="system.interfaces.imethodresult">IMethodResult</see>
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, _
            ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.UsingWindowsClient, ISystemArguments.ClientTypeIndex.UsingLocalhostWebClient
                ' Provider clients get the DataSet and fill errMsg through the ByRef argument.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                'Default to SystemArguments.ClientTypeIndex.UsingMySQL

                Select Case fetchName
                    Case Else
                        ' No DataSet operations are defined here, so any name fails with a
                        ' message.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overloads Function ListAsPalletCardFormats() As List(Of PalletCardFormat)

        ' Passes Nothing as the filter, unlike PalletCardFormats(), which passes new
        ' FilterArguments with its DeletedDate setup.
        Return Me.ListAsPalletCardFormats(Nothing)

    End Function

    Private Overloads Function ListAsPalletCardFormats(ByVal filterArgs As IFilterArguments) As List(Of PalletCardFormat)
        Dim items As New List(Of PalletCardFormat)

        ' Same column list and row-to-object loading as PalletCardFormats, returning a List
        ' instead of a queryable array.
        Dim sqlSelect As String = "SELECT " & _
                            " PalletCardFormatId," & _
                            " PalletCardFormatCode," & _
                            " PalletCardFormatDescription," & _
                            " LayoutDefinition," & _
                            " DeletedDate," & _
                            " CreatedDateTime," & _
                            " ConcurTimeStamp," & _
                            " PalletCardTypeId," & _
                            " UseCustomReport," & _
                            " LabelPrefix," & _
                            " PalletCardLogo," & _
                            " CustomPalletCardReportFormatId," & _
                            " Origin," & _
                            " UseFixedLabel," & _
                            " FixedLabelTemplateId," & _
                            " ShowMixedSize," & _
                            " ShowCountWithSize," & _
                            " ShowMarketer," & _
                            " IncludePackhouseAddress," & _
                            " PackhouseAddress," & _
                            " ReplaceInspectionText," & _
                            " InspectionText," & _
                            " ShowHandlingUnit" & _
                   " FROM [dbo].[PalletCardFormat]"

        Dim sqlWhere As String = String.Empty

        Dim dt As DataTable
        Dim itm As PalletCardFormat
        
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, _
                                          filterArgs, sqlSelect, _
                                          sqlWhere)
            ' Runs directly against the database on every client type, inside this object's
            ' transaction.
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dr As DataRow In dt.Rows
            itm = New PalletCardFormat(mSysArgs, mDbTransaction)
            itm.OpenRecordByDataRow(dr)
            items.Add(itm)
        Next
        Return items
    End Function

    Public Function PalletCardFormatsByDeletedDate(value As Date) As  _
                        IQueryable(Of PalletCardFormat)
        Dim args As New FilterArguments
        With args
            ' Filters on DeletedDate being on or after the cutoff, then reuses the queryable
            ' loader.
            .DeletedDate(">=") = value
        End With
        Return PalletCardFormats(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As  _
                        DataTable
        Dim args As New FilterArguments
        With args
            ' Same cutoff criterion, returned through ListAsDataTable, so provider clients
            ' delegate and the INNER JOIN on PalletCardType applies.
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPalletCardFormatsByDeletedDate(value As Date) As  _
                        List(Of PalletCardFormat)
        Dim args As New FilterArguments
        With args
            ' Same cutoff criterion, returned as a List of loaded objects.
            .DeletedDate(">=") = value
        End With
        Return ListAsPalletCardFormats(args)
    End Function

        Public Function FetchListForComboControlByDeletedDate(value As Date) As  _
                            DataTable
            Dim args As New FilterArguments
            With args
                ' Same cutoff, fed through FetchListForComboControl, which may also add Id > 0 to
                ' these arguments.
                .DeletedDate(">=") = value
            End With
            Return FetchListForComboControl(args)
        End Function
    Public Function PalletCardFormatsByPalletCardTypeId(value As integer, deletedDate As             Date) As _
                            IQueryable(Of PalletCardFormat)
        Dim args As New FilterArguments
        With args
            ' The deletion cutoff and the pallet card type id are both set on one arguments
            ' object.
            .DeletedDate(">=") = deletedDate
            .PalletCardTypeId("=") = value
        End With
        Return PalletCardFormats(args)
    End Function

    Public Function ListAsDataTableByPalletCardTypeId(value As integer, deletedDate As             Date) As _
                            DataTable
        Dim args As New FilterArguments
        With args
            ' Type and cutoff criteria passed to ListAsDataTable, which delegates on provider
            ' clients.
            .DeletedDate(">=") = deletedDate
            .PalletCardTypeId("=") = value
        End With
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPalletCardFormatsByPalletCardTypeId(value As integer, deletedDate As             Date) _
                        As List(Of PalletCardFormat)
        Dim args As New FilterArguments
        With args
            ' Type and cutoff criteria loaded as a List of objects.
            .DeletedDate(">=") = deletedDate
            .PalletCardTypeId("=") = value
        End With
        Return ListAsPalletCardFormats(args)
    End Function

        Public Function FetchListForComboControlByPalletCardTypeId(value As integer, deletedDate As             Date) _
                            As DataTable
            Dim args As New FilterArguments
            With args
                ' Type and cutoff criteria, plus the Id > 0 rule FetchListForComboControl applies
                ' when ShowSystemDefault is False.
                .DeletedDate(">=") = deletedDate
                .PalletCardTypeId("=") = value
            End With
            Return FetchListForComboControl(args)
        End Function

    Public Function PalletCardFormatsByCustomPalletCardReportFormatId(value As integer, deletedDate As             Date) _
                        As IQueryable(Of PalletCardFormat)
        Dim args As New FilterArguments
        With args
            ' The deletion cutoff and the report format id are both set before loading.
            .DeletedDate(">=") = deletedDate
            .CustomPalletCardReportFormatId("=") = value
        End With
        Return PalletCardFormats(args)
    End Function

    Public Function ListAsDataTableByCustomPalletCardReportFormatId(value As integer, deletedDate As             Date) _
                        As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .CustomPalletCardReportFormatId("=") = value
        End With
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPalletCardFormatsByCustomPalletCardReportFormatId(value As integer, deletedDate As             Date) _
                        As List(Of PalletCardFormat)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .CustomPalletCardReportFormatId("=") = value
        End With
        Return ListAsPalletCardFormats(args)
    End Function

        Public Function FetchListForComboControlByCustomPalletCardReportFormatId(value As integer, deletedDate As             Date) _
                            As DataTable
            Dim args As New FilterArguments
            With args
                ' Combo variant for one report format, subject to the same Id > 0 rule.
                .DeletedDate(">=") = deletedDate
                .CustomPalletCardReportFormatId("=") = value
            End With
            Return FetchListForComboControl(args)
        End Function
    Public Function PalletCardFormatsByFixedLabelTemplateId(value As integer, deletedDate As             Date) _
                        As IQueryable(Of PalletCardFormat)
        Dim args As New FilterArguments
        With args
            ' The deletion cutoff and the fixed label template id are both set before loading.
            .DeletedDate(">=") = deletedDate
            .FixedLabelTemplateId("=") = value
        End With
        Return PalletCardFormats(args)
    End Function

    Public Function ListAsDataTableByFixedLabelTemplateId(value As integer, deletedDate As             Date) _
                        As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .FixedLabelTemplateId("=") = value
        End With
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPalletCardFormatsByFixedLabelTemplateId(value As integer, deletedDate As             Date) _
                        As List(Of PalletCardFormat)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .FixedLabelTemplateId("=") = value
        End With
        Return ListAsPalletCardFormats(args)
    End Function

        Public Function FetchListForComboControlByFixedLabelTemplateId(value As integer, deletedDate As             Date) _
                            As DataTable
            Dim args As New FilterArguments
            With args
                ' Combo variant for one template, subject to the same Id > 0 rule.
                .DeletedDate(">=") = deletedDate
                .FixedLabelTemplateId("=") = value
            End With
            Return FetchListForComboControl(args)
        End Function
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        ' Calls the base RecordCount directly with only the cutoff criterion.
        Return MyBase.RecordCount(args)
    End Function


    Public Function RecordCountByPalletCardTypeId(value As integer, deletedDate As             Date) _
                        As Integer
        Dim args As New FilterArguments
        With args
            ' Counts rows for one pallet card type from the cutoff onward.
            .DeletedDate(">=") = deletedDate
            .PalletCardTypeId("=") = value
        End With
        Return MyBase.RecordCount(args)
    End Function

    Public Function RecordCountByCustomPalletCardReportFormatId(value As integer, deletedDate As             Date) _
                        As Integer
        Dim args As New FilterArguments
        With args
            ' Counts rows for one report format from the cutoff onward.
            .DeletedDate(">=") = deletedDate
            .CustomPalletCardReportFormatId("=") = value
        End With
        Return MyBase.RecordCount(args)
    End Function

    Public Function RecordCountByFixedLabelTemplateId(value As integer, deletedDate As             Date) _
                        As Integer
        Dim args As New FilterArguments
        With args
            ' Counts rows for one template from the cutoff onward.
            .DeletedDate(">=") = deletedDate
            .FixedLabelTemplateId("=") = value
        End With
        Return MyBase.RecordCount(args)
    End Function

    ''' <summary>
    ''' Used for Live Data in Web Applications to allow parameters
    '''   to be set by an external class for all Select Queries
    ''' </summary>
    ''' <remarks>None BaseClass Properties can be modified directly</remarks>
    <System.Reflection.DefaultMember("PalletCardTypeIds")>
    Public Shadows Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' List of Cards types to be used for lists
        ''' </summary>
        ''' <param name="arithOperator"></param>
        ''' <value>Integer</value>
        ''' <returns>List of Integer</returns>
        ''' <remarks>Set should clear all existing entries</remarks>
        Public WriteOnly Property PalletCardTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Write-only list filter on PalletCardTypeId. The two extra names identify the
                ' list entry to SetFilter, and the doc note says a new set replaces existing
                ' entries.
                SetFilter(TABLE_NAME, "PalletCardTypeId", DbType.Int32, value, arithOperator, "PalletCardTypeIds", "PalletCardTypeIds")
            End Set
        End Property

        ''' <value>Integer</value>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads the current id filter value, or 0 when none is set.
                ' FetchListForComboControl relies on that 0 to decide whether to add Id > 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletCardFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletCardFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Each column property follows this pattern: the getter returns the stored filter value or
        ''' a typed default, and the setter records the value with the given operator, "=" when
        ''' omitted.
        ''' </summary>
        Public Property PalletCardFormatCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletCardFormatCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletCardFormatCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletCardFormatDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property LayoutDefinition(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LayoutDefinition", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "LayoutDefinition", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Unset reads as Date.MinValue.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from and to range on DeletedDate through the base helper instead of two
            ' single-operator filters.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Range helper for the creation date, matching the DeletedDate one.
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' IsTimeStampCurrent sets this with "=" to compare the stored row's timestamp.
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property PalletCardTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletCardTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Single-value counterpart of the PalletCardTypeIds list filter, used by the
                ' ByPalletCardTypeId helpers.
                SetFilter(TABLE_NAME, "PalletCardTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property UseCustomReport(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "UseCustomReport", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "UseCustomReport", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property LabelPrefix(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LabelPrefix", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "LabelPrefix", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletCardLogo(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "PalletCardLogo", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "PalletCardLogo", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property CustomPalletCardReportFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomPalletCardReportFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CustomPalletCardReportFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Origin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Origin", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Origin", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property UseFixedLabel(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "UseFixedLabel", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "UseFixedLabel", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property FixedLabelTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FixedLabelTemplateId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FixedLabelTemplateId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ShowMixedSize(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ShowMixedSize", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "ShowMixedSize", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ShowCountWithSize(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ShowCountWithSize", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "ShowCountWithSize", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ShowMarketer(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ShowMarketer", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "ShowMarketer", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IncludePackhouseAddress(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IncludePackhouseAddress", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IncludePackhouseAddress", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PackhouseAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackhouseAddress", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackhouseAddress", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ReplaceInspectionText(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ReplaceInspectionText", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "ReplaceInspectionText", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property InspectionText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InspectionText", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InspectionText", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ShowHandlingUnit(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ShowHandlingUnit", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "ShowHandlingUnit", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new instance starts with the default DeletedDate parameter, before any caller
            ' criteria; most methods here call ClearFilterParameters right after construction.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    Public Class FieldNames
        ''' <summary>
        ''' Id and PalletCardFormatId name the same key column.
        ''' </summary>
        Public Const Id As String = "PalletCardFormatId"
        Public Const PalletCardFormatId As String = "PalletCardFormatId"
        Public Const PalletCardFormatCode As String = "PalletCardFormatCode"
        Public Const PalletCardFormatDescription As String = "PalletCardFormatDescription"
        Public Const LayoutDefinition As String = "LayoutDefinition"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PalletCardTypeId As String = "PalletCardTypeId"
        Public Const UseCustomReport As String = "UseCustomReport"
        Public Const LabelPrefix As String = "LabelPrefix"
        Public Const PalletCardLogo As String = "PalletCardLogo"
        Public Const CustomPalletCardReportFormatId As String = "CustomPalletCardReportFormatId"
        Public Const Origin As String = "Origin"
        Public Const UseFixedLabel As String = "UseFixedLabel"
        Public Const FixedLabelTemplateId As String = "FixedLabelTemplateId"
        Public Const ShowMixedSize As String = "ShowMixedSize"
        Public Const ShowCountWithSize As String = "ShowCountWithSize"
        Public Const ShowMarketer As String = "ShowMarketer"
        Public Const IncludePackhouseAddress As String = "IncludePackhouseAddress"
        Public Const PackhouseAddress As String = "PackhouseAddress"
        Public Const ReplaceInspectionText As String = "ReplaceInspectionText"
        Public Const InspectionText As String = "InspectionText"
        Public Const ShowHandlingUnit As String = "ShowHandlingUnit"

        ''' <summary>
        ''' Same columns in the same order as the DataTable schema and the list loaders' SELECT,
        ''' with no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
                            " PalletCardFormatId," & _
                            " PalletCardFormatCode," & _
                            " PalletCardFormatDescription," & _
                            " LayoutDefinition," & _
                            " DeletedDate," & _
                            " CreatedDateTime," & _
                            " ConcurTimeStamp," & _
                            " PalletCardTypeId," & _
                            " UseCustomReport," & _
                            " LabelPrefix," & _
                            " PalletCardLogo," & _
                            " CustomPalletCardReportFormatId," & _
                            " Origin," & _
                            " UseFixedLabel," & _
                            " FixedLabelTemplateId," & _
                            " ShowMixedSize," & _
                            " ShowCountWithSize," & _
                            " ShowMarketer," & _
                            " IncludePackhouseAddress," & _
                            " PackhouseAddress," & _
                            " ReplaceInspectionText," & _
                            " InspectionText," & _
                            " ShowHandlingUnit" & _
                   " FROM [dbo].[PalletCardFormat]"

        Public Sub New()
        End Sub

        Public Shared Function ToArray() As String()
            ' The order matches mDataTableInit. The first entry is written as a literal but equals
            ' the key constant. GetFieldNames and InitDataRow use this array, so a new column must
            ' be added here as well.
            Return New String() {"PalletCardFormatId", _
                            PalletCardFormatCode, _
                            PalletCardFormatDescription, _
                            LayoutDefinition, _
                            DeletedDate, _
                            CreatedDateTime, _
                            ConcurTimeStamp, _
                            PalletCardTypeId, _
                            UseCustomReport, _
                            LabelPrefix, _
                            PalletCardLogo, _
                            CustomPalletCardReportFormatId, _
                            Origin, _
                            UseFixedLabel, _
                            FixedLabelTemplateId, _
                            ShowMixedSize, _
                            ShowCountWithSize, _
                            ShowMarketer, _
                            IncludePackhouseAddress, _
                            PackhouseAddress, _
                            ReplaceInspectionText, _
                            InspectionText, _
                            ShowHandlingUnit}
        End Function
    End Class


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' Nothing becomes fresh arguments, so the OptionalStringArgument read below never meets a
        ' null object.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sqlBody As String
        Dim exceptList As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Original ADO.NET Code
                sqlBody = "SELECT [dbo].[PalletCardFormat].PalletCardFormatId AS [ID]," & _
                            " [dbo].[PalletCardFormat].PalletCardFormatCode AS [Code]," & _
                            " [dbo].[PalletCardFormat].PalletCardFormatDescription AS [Description]," & _
                            " [dbo].[PalletCardFormat].DeletedDate AS [Deleted Date]," & _
                            " [dbo].[PalletCardFormat].ConcurTimeStamp AS [Concur Time Stamp]," & _
                            " [dbo].[PalletCardType].PalletCardTypeId," & _
                            " [dbo].[PalletCardType].PalletCardTypeDescription AS [Pallet Card Type]," & _
                            " [dbo].[PalletCardFormat].UseCustomReport AS [Use Custom Report]," & _
                            " [dbo].[PalletCardFormat].LabelPrefix AS [Label Prefix]," & _
                            " [dbo].[PalletCardFormat].PalletCardLogo AS [Pallet Card Logo]," & _
                            " [dbo].[PalletCardFormat].Origin AS [Origin]," & _
                            " [dbo].[PalletCardFormat].IncludePackhouseAddress AS [Include Packhouse Address]," & _
                            " [dbo].[PalletCardFormat].PackhouseAddress AS [Packhouse Address]" & _
                        " FROM [dbo].[PalletCardFormat] " & _
                            " INNER JOIN dbo.[PalletCardType] ON " & _
                            "[dbo].[PalletCardFormat].[PalletCardTypeId] = " & _
                            "dbo.[PalletCardType].[PalletCardTypeId]"
                exceptList = ""
            Case Else
                ' Any other OptionalStringArgument throws before a query is built.
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        ' orderBySql is passed through unchanged; the one-argument FetchList passes an empty
        ' string.
        Return Me.FetchList(filterArgs, sqlBody, sqlWhere, orderBySql, exceptList)

    End Function


    Public Function FetchListForComboControlPalletCardTypeIds(cardTypeIds As List(Of Integer), deletedDate As             Date) As _
                            DataTable
        Dim args As New FilterArguments
        With args
            ' Combines the cutoff with the list filter over several type ids, then applies the
            ' combo Id > 0 rule.
            .DeletedDate(">=") = deletedDate
            .PalletCardTypeIds("=") = cardTypeIds
        End With
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Used by Web Service Call to improve Performance for Commonly Called - Not Commonly Modified data
    '''  This will allow Client side caching of frequently used business classes for Drop Down Listings
    '''  e.g. Provinces, Countries, etc.
    '''  </summary>
    ''' <remarks></remarks>
    Public Function FetchDataTableForTablet(args As FilterArguments) As DataTable

        ' Create WHERE Clause
        Dim sqlWhereString As String = Data.CreateWhereFromArrayList(args)
        ' TOP(1) with no ORDER BY, so when several rows match the arguments, the database chooses
        ' which LayoutDefinition comes back.
        Dim sqlString As String = "" & _
                            "SELECT TOP(1)" & _
                              " PalletCardFormat.LayoutDefinition " & _
                            "FROM PalletCardFormat"

        Dim dtb As DataTable
        Using myDbCommand As DbCommand = _
            Data.CreateCommand(mDb, mDbTransaction, args, sqlString, sqlWhereString, "", "")
            ' Returns a table with at most one row holding the LayoutDefinition column, queried
            ' directly on every client type.
            dtb = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return dtb
    End Function

End Class
