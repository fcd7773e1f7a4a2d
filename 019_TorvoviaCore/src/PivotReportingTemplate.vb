' Business object for one [Core].[PivotReportingTemplate] row, a saved pivot or report definition
' with SQL, layout and parameter XML, display type, owner, optional master template and group.
' Properties read and write the mDataRow whose columns DataTableInit defines, and lazily open the
' related user, master and group records. SaveRecord validates in memory, then against the
' database, writes, and may drop a generated pivot view; deleting can drop it too. Templates with
' AppUserId 0 act as masters, and children run the master's SQL through GetSqlQueryString. The
' nested FilterArguments drives opening, listing, counting and deleting, and XML DataSet files
' carry exports and imports.
Imports Torvovia.Utilities
Imports Torvovia.Core.Dynamics
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix
Imports System.Text
Imports System.IO

<DataContract()>
Partial Public Class PivotReportingTemplate
    Inherits Torvovia.Core.WelteLix.BaseBusinessClass
    ''' <summary>
    ''' Cache for the AppUser property; it is reused while its ID matches AppUserId and reopened
    ''' when the two differ.
    ''' </summary>
    Private mAppUser As AppUser
    ''' <summary>
    ''' Cache for the MasterTemplate property, reloaded by that property when MasterTemplateId
    ''' points at a different record.
    ''' </summary>
    Private mMasterTemplate As PivotReportingTemplate
    ''' <summary>
    ''' Cache for the PivotReportingTemplateGroup property, kept in step with
    ''' PivotReportingTemplateGroupId in the same way.
    ''' </summary>
    Private mPivotReportingTemplateGroup As PivotReportingTemplateGroup
#Region "Class Constants"
    ''' <summary>
    ''' The {0} placeholder receives an optional id clause from ExportTemplates, and only rows whose
    ''' MasterTemplateId is NULL are exported. With ids 3 and 7 the query becomes "... WHERE
    ''' MasterTemplateId IS NULL AND (PivotReportingTemplateId IN (3,7))".
    ''' </summary>
    Private Const SQL_EXPORT_QUERY As String = "SELECT * FROM [Core].[PivotReportingTemplate] WHERE MasterTemplateId IS NULL{0}"
    ''' <summary>
    ''' Set by the UseLinqDataSource setter when the stored value actually changes. SaveRecord reads
    ''' it to decide whether to drop the pivot view, and clears it when it inserts a new record.
    ''' </summary>
    Private UseLinqDataSourceHasChanged As Boolean
    Public Const ClassNameToText As String = "Pivot Reporting Template"
    Public Const TABLE_NAME As String = "[Core].[PivotReportingTemplate]"
    ''' <summary>
    ''' Column list for ListAsDataTable. Every column is aliased with a spaced caption such as [Sql
    ''' Query String], so readers of that DataTable must use the aliases, not the FieldNames
    ''' constants.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PivotReportingTemplateId, Title AS [Title], Description AS [Description], SqlQueryString AS [Sql Query String], LayoutStringXML AS [Layout String XML], ParameterInfoXML AS [Parameter Info XML], IsCustomQuery AS [Is Custom Query], AppUserId AS [App User Id], DisplayTypeId AS [Display Type Id], MasterTemplateId AS [Master Template Id], PivotReportingTemplateGroupId AS [Pivot Reporting Template Group Id], TableOrViewName AS [Table Or View Name], UseLinqDataSource AS [Use Linq Data Source], UseCurrentConnection AS [Use Current Connection], AlternativeConnectionString AS [Alternative Connection String], Version AS [Version] FROM [Core].[PivotReportingTemplate]"
    ''' <summary>
    ''' Appended by ListAsDataTable, and used by FetchList when no ORDER BY text is passed in.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Title"
#End Region
#Region " Enums "
    ''' <summary>
    ''' The [Core].[PivotReportingDisplayType] ids: how a template's data is shown.
    ''' </summary>
    Public Enum DisplayTypeIndex
        ''' <summary>
        ''' Values start at 1. The DisplayTypeId column default of 0 therefore maps to no member,
        ''' and ValidateRecord rejects it.
        ''' </summary>
        PivotGrid = 1
        ChartArea = 2
        PivotGridWithChart = 3
        Grid = 4
        Report = 5
        Chart = 6
        ChartAndPivotGrid = 7
        Both = 8
        ChartOnly = 9
        GridOnly = 10
        PivotGridOnly = 11
    End Enum
#End Region

#Region " Constants "
    ''' <summary>
    ''' Title is both the display column and the property name, so GetPropertysFieldName can map it
    ''' with this one constant.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "Title"
    Public Const PRIMARY_KEY_FIELDNAME As String = "PivotReportingTemplateId"
#End Region

#Region " Class Level Fields "
    ''' <summary>
    ''' Shared by every instance in the process. DeleteRecordOK gives admin users, and not just
    ''' super-admins, full delete rights over master templates only while this is True.
    ''' </summary>
    Private Shared _AdminCanDeleteMasterTemplates As Boolean = False
    ''' <summary>
    ''' Only AdminApp changes behaviour: ValidateRecord then also requires a template group. Every
    ''' instance starts with Default.
    ''' </summary>
    Private _ApplicationIndex As Constants.ApplicationIndex = Constants.ApplicationIndex.Default
#End Region

#Region " New and Common "
    ''' <summary>
    ''' Hands the base class the nested FilterArguments type, so generic filtering builds its
    ''' conditions against this table's columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Adds nothing beyond the base. New-record values come from the DataTableInit column defaults
    ''' and from AddNew.
    ''' </summary>
    Public Overrides Sub NewCommon(ByVal dbTrans As System.Data.Common.DbTransaction)
        MyBase.NewCommon(dbTrans)

        'If you add to the property list then please add to the FieldNames structure below.
    End Sub

    ''' <summary>
    ''' Maps a property used in a filter expression to its database column. Only ID is renamed, to
    ''' PivotReportingTemplateId; the other listed properties keep their own names. Any other
    ''' member, such as DisplayType or AppUser, throws NotSupportedException.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim m_name As String = m.Name
        Select Case m_name
            Case "ID" : Return PRIMARY_KEY_FIELDNAME
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "Description" : Return "Description"
            Case "SqlQueryString" : Return "SqlQueryString"
            Case "LayoutStringXML" : Return "LayoutStringXML"
            Case "ParameterInfoXML" : Return "ParameterInfoXML"
            Case "IsCustomQuery" : Return "IsCustomQuery"
            Case "AppUserId" : Return "AppUserId"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimestamp" : Return "ConcurTimestamp"
            Case "DisplayTypeId" : Return "DisplayTypeId"
            Case "MasterTemplateId" : Return "MasterTemplateId"
            Case "PivotReportingTemplateGroupId" : Return "PivotReportingTemplateGroupId"
            Case "TableOrViewName" : Return "TableOrViewName"
            Case "UseLinqDataSource" : Return "UseLinqDataSource"
            Case "UseCurrentConnection" : Return "UseCurrentConnection"
            Case "AlternativeConnectionString" : Return "AlternativeConnectionString"
            Case Else
                Throw New NotSupportedException("Using the property '" & m_name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Shared counterpart of ClassNameAsWords that needs no instance; GetModuleTableData uses it
    ''' for the description.
    ''' </summary>
    Public Shared Function ClassAsWords() As String
        Return ClassNameToText
    End Function
#End Region

#Region " Property Index Procedures "
    ''' <summary>
    ''' Typed view over DisplayTypeId. The cast does not check range, so an id outside 1 to 11 comes
    ''' back as an undefined enum value rather than failing.
    ''' </summary>
    Public Property DisplayType() As DisplayTypeIndex
        Get
            Return CType(DisplayTypeId, DisplayTypeIndex)
        End Get
        Set(ByVal value As DisplayTypeIndex)
            DisplayTypeId = CType(value, Integer)
        End Set
    End Property

    ''' <summary>
    ''' Shared Property:  AdminCanDeleteMasterTemplates; System.Boolean
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    Public Shared Property AdminCanDeleteMasterTemplates() As Boolean
        Get
            Return _AdminCanDeleteMasterTemplates
        End Get
        Set(ByVal Value As Boolean)
            _AdminCanDeleteMasterTemplates = Value
        End Set
    End Property

#End Region

#Region " To String "
    ''' <summary>
    ''' Returns the same text as UniqueDescription, which reads the owning AppUser. ToString can
    ''' therefore open a record, and it throws when that user cannot be opened.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription()
    End Function
#End Region

#Region " Unique Description "
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Builds "Title, user description". The comma before the user part is added only when
            ' Title is non-empty: Title "Sales" gives "Sales, " followed by the AppUser's
            ' UniqueDescription.
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.Title)
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.AppUser.UniqueDescription)

            Return sb.ToString
        End Get
    End Property
#End Region

#Region " Properties "
    ''' <summary>
    ''' Shadows the base Id to expose it as Integer; Data.ObjToInt32 converts the base value.
    ''' </summary>
    Public Shadows Property Id() As Integer
        Get
            Return Data.ObjToInt32(MyBase.Id)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Id = Value
        End Set
    End Property

    <DisplayName("Title")>
    <RadPropertyKey("[Core].[PivotReportingTemplate]", "Title")>
    <StringLength(100)>
    <Required(ErrorMessage:="Title is required")>
    Public Property Title() As String

        Get
            ' The value is cast without a DBNull check. This relies on the column default "" from
            ' DataTableInit, so a new row reads as empty.
            Return CStr(Me.mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' Values are trimmed when set, so "  Sales " is stored as "Sales". The uniqueness
            ' check in ValidateRecordUsingDatabase compares the trimmed text.
            Me.mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey("[Core].[PivotReportingTemplate]", "Description")>
    <DataType(DataType.MultilineText)>
    Public Property Description() As String

        Get
            ' Nullable column: DBNull, the DataTableInit default, reads as an empty string, so
            ' callers cannot tell a missing description from an empty one.
            If IsDBNull(Me.mDataRow("Description")) Then
                Return String.Empty
            Else
                Return CStr(Me.mDataRow("Description"))
            End If
        End Get
        Set(ByVal Value As String)
            Me.mDataRow("Description") = Trim(Value)
        End Set
    End Property

    <DisplayName("Sql Query String")>
    <RadPropertyKey("[Core].[PivotReportingTemplate]", "SqlQueryString")>
    <DataType(DataType.MultilineText)>
    Public Property SqlQueryString() As String

        Get
            ' There is no DBNull guard, because new rows start with "" from DataTableInit.
            ' ValidateRecord treats a value of only spaces as missing.
            Return CStr(Me.mDataRow("SqlQueryString"))
        End Get
        Set(ByVal Value As String)
            Me.mDataRow("SqlQueryString") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Passes this template's own SQL through the application's TokenManager without changing the
    ''' stored value. Unlike GetSqlQueryString, it never switches to the master's query.
    ''' </summary>
    Public ReadOnly Property SqlQueryStringAfterTokenReplacement As String
        Get
            Return SysArgs.CoreApp.TokenManager.GetTextAfterTokenReplacement(SqlQueryString)
        End Get
    End Property


    <DisplayName("Layout String XML")>
    <RadPropertyKey("[Core].[PivotReportingTemplate]", "LayoutStringXML")>
    <DataType(DataType.MultilineText)>
    Public Property LayoutStringXML() As String

        Get
            If IsDBNull(Me.mDataRow("LayoutStringXML")) Then
                Return String.Empty
            Else
                Return CStr(Me.mDataRow("LayoutStringXML"))
            End If
        End Get
        Set(ByVal Value As String)
            ' Layout text is trimmed when set. ResetUserLayoutsForThisTemplate copies this value
            ' into every child template of a master.
            Me.mDataRow("LayoutStringXML") = Trim(Value)
        End Set
    End Property

    <DisplayName("Parameter Info XML")>
    <RadPropertyKey("[Core].[PivotReportingTemplate]", "ParameterInfoXML")>
    <DataType(DataType.MultilineText)>
    Public Property ParameterInfoXML() As String

        Get
            If IsDBNull(Me.mDataRow("ParameterInfoXML")) Then
                Return String.Empty
            Else
                Return CStr(Me.mDataRow("ParameterInfoXML"))
            End If
        End Get
        Set(ByVal Value As String)
            Me.mDataRow("ParameterInfoXML") = Trim(Value)
        End Set
    End Property

    <DisplayName("Is Custom Query")>
    <RadPropertyKey("[Core].[PivotReportingTemplate]", "IsCustomQuery")>
    <UIHint("CheckBox")>
    Public Property IsCustomQuery() As Boolean

        Get
            ' Non-null column that defaults to False. In ValidateRecord it only picks the wording
            ' of the missing-SQL error.
            Return CBool(Me.mDataRow("IsCustomQuery"))
        End Get
        Set(ByVal Value As Boolean)
            Me.mDataRow("IsCustomQuery") = Value
        End Set
    End Property

    <DisplayName("App User")>
    <RadPropertyKey("[Core].[PivotReportingTemplate]", "AppUserId")>
    <UIHint("DDLAppUsers")>
    Public Property AppUserId() As Integer

        Get
            ' A value of 0 marks a master template in ValidateRecord, DeleteRecordOK and
            ' CopyNewTo. The column defaults to -1, not 0, so an untouched new row is not treated
            ' as a master by the AppUserId = 0 checks.
            Return CInt(Me.mDataRow("AppUserId"))
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow("AppUserId") = Value
        End Set
    End Property
    Public ReadOnly Property AppUser() As AppUser
        Get
            ' Creates the cached user lazily as a blank new record, so the ID comparison below
            ' always has an object to compare.
            If mAppUser Is Nothing Then
                mAppUser = New AppUser(Me.SysArgs, Me.mDbTransaction)
                mAppUser.AddNew()
            End If
            With mAppUser
                ' The user is reloaded only when its cached ID differs. An AppUserId of 0 gives a
                ' blank new user without a query; any other id is opened. A failed open clears the
                ' cache, so the next read retries, and then throws. Example: AppUserId changes
                ' from 5 to 8; cached ID 5 differs, so OpenRecord(8) runs.
                If CInt(.ID) <> Me.AppUserId Then
                    If Me.AppUserId = 0 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.AppUserId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            mAppUser = Nothing
                            Throw New SystemException(String.Format("Unable To open {0} record. {1}", .ToWords, result.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return mAppUser
        End Get
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[Core].[PivotReportingTemplate]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull returns Nothing, which for a Date is Date.MinValue. Callers test for that
            ' value rather than for null.
            If IsDBNull(Me.mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(Me.mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row-version bytes checked by IsTimeStampCurrent. UpdateBaseDataRow skips this column, so an
    ''' overwritten record keeps its own version.
    ''' </summary>
    Public Property ConcurTimestamp() As Byte()

        Get
            If IsDBNull(Me.mDataRow("ConcurTimestamp")) Then
                Return Nothing
            Else
                Return CType(Me.mDataRow("ConcurTimestamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            Me.mDataRow("ConcurTimestamp") = Value
        End Set
    End Property

    <DisplayName("Display Type")>
    <RadPropertyKey("[Core].[PivotReportingTemplate]", "DisplayTypeId")>
    <Required(ErrorMessage:="Display Type is required")>
    Public Property DisplayTypeId() As Integer

        Get
            ' 0 is the unset value: ValidateRecord rejects it, and DisplayType casts whatever is
            ' stored here.
            Return CInt(Me.mDataRow("DisplayTypeId"))
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow("DisplayTypeId") = Value
        End Set
    End Property

    <DisplayName("Master Template")>
    <RadPropertyKey("[Core].[PivotReportingTemplate]", "MasterTemplateId")>
    <UIHint("DDLPivotReportingTemplates")>
    <RadListFilter(True, 0)>
    Public Property MasterTemplateId() As Integer?

        Get
            ' DBNull reads as Nothing, and the setter writes DBNull back for Nothing, so "no
            ' master" and a stored 0 differ in the row. ValidateRecord and GetSqlQueryString treat
            ' Nothing and any value of 0 or less alike, as no master.
            If IsDBNull(Me.mDataRow("MasterTemplateId")) Then
                Return Nothing
            Else
                Return CInt(Me.mDataRow("MasterTemplateId"))
            End If
        End Get
        Set(ByVal Value As Integer?)
            If Not Value.HasValue Then
                Me.mDataRow("MasterTemplateId") = DBNull.Value
            Else
                Me.mDataRow("MasterTemplateId") = Value
            End If
        End Set
    End Property
    Public ReadOnly Property MasterTemplate() As PivotReportingTemplate
        Get
            ' Same lazy pattern as AppUser, but it compares an Integer with an Integer?. When
            ' MasterTemplateId is Nothing the comparison yields Nothing, which If treats as False,
            ' so the cached object is returned unchanged.
            If mMasterTemplate Is Nothing Then
                mMasterTemplate = New PivotReportingTemplate(Me.SysArgs, mDbTransaction)
                mMasterTemplate.AddNew()
            End If
            With mMasterTemplate
                Dim boValue As Integer = .Id
                Dim iValue As Integer? = Me.MasterTemplateId
                If boValue <> iValue Then
                    ' A master id of 0 gives a blank new template without a query. Any other id is
                    ' opened; a failed open clears the cache so the next read retries, and then
                    ' throws.
                    If iValue = 0 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.MasterTemplateId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            mMasterTemplate = Nothing
                            Throw New SystemException(String.Format("Unable To open {0} record. {1}", .ClassNameAsWords, result.ErrorMessage))
                        End If
                    End If
                End If

            End With
            Return mMasterTemplate
        End Get
    End Property

    <DisplayName("Group")>
    <RadPropertyKey("[Core].[PivotReportingTemplate]", "PivotReportingTemplateGroupId")>
    <UIHint("DDLPivotReportingTemplateGroups")>
    <RadListFilter(True, 0)>
    Public Property PivotReportingTemplateGroupId() As Integer

        Get
            Return CInt(Me.mDataRow("PivotReportingTemplateGroupId"))
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow("PivotReportingTemplateGroupId") = Value
        End Set
    End Property
    Public ReadOnly Property PivotReportingTemplateGroup() As PivotReportingTemplateGroup
        Get
            ' Same lazy load as the other two related objects, keyed on
            ' PivotReportingTemplateGroupId: an id of 0 gives a blank group, and other ids are
            ' opened and throw on failure.
            If mPivotReportingTemplateGroup Is Nothing Then
                mPivotReportingTemplateGroup = New PivotReportingTemplateGroup(Me.SysArgs, mDbTransaction)
                mPivotReportingTemplateGroup.AddNew()
            End If
            With mPivotReportingTemplateGroup
                If .Id <> Me.PivotReportingTemplateGroupId Then
                    If Me.PivotReportingTemplateGroupId = 0 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PivotReportingTemplateGroupId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            mPivotReportingTemplateGroup = Nothing
                            Throw New SystemException(String.Format("Unable To open {0} record. {1}", .ClassNameAsWords, result.ErrorMessage))
                        End If
                    End If
                End If

            End With
            Return mPivotReportingTemplateGroup
        End Get
    End Property

    Public Property TableOrViewName As String
        Get
            ' There is no DBNull guard, because both the column default and AddNew set "".
            Return CStr(Me.mDataRow("TableOrViewName"))
        End Get
        Set(value As String)
            Me.mDataRow("TableOrViewName") = Trim(value)
        End Set
    End Property

    Public Property UseLinqDataSource() As Boolean
        Get
            Return CBool(Me.mDataRow("UseLinqDataSource"))
        End Get
        Set(ByVal value As Boolean)
            ' Compares with the stored value before writing, so only a real change sets
            ' UseLinqDataSourceHasChanged. Assigning the same value again leaves the flag as it
            ' was.
            If CBool(Me.mDataRow("UseLinqDataSource")) <> value Then UseLinqDataSourceHasChanged = True
            Me.mDataRow("UseLinqDataSource") = value
        End Set
    End Property

    ''' <summary>
    ''' Determines if the template should use the current database connection or an alternate connection.
    ''' </summary>
    Public Property UseCurrentConnection() As Boolean
        Get
            ' AddNew sets this to True even though the raw column default is False. ValidateRecord
            ' then requires AlternativeConnectionString whenever this is False.
            Return CBool(Me.mDataRow("UseCurrentConnection"))
        End Get
        Set(ByVal value As Boolean)
            Me.mDataRow("UseCurrentConnection") = value
        End Set
    End Property

    ''' <summary>
    ''' Get connection string depending on which connection is being used
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>This should be used to create Dynamic DAL</remarks>
    Public Function GetConnectionString() As String
        ' Picks the connection that queries for this template should use: the application's own
        ' database when UseCurrentConnection is True, otherwise the stored alternative string.
        If UseCurrentConnection Then
            Return SysArgs.Db.ConnectionString
        Else
            Return AlternativeConnectionString
        End If
    End Function

    Public Property AlternativeConnectionString As String
        Get
            ' There is no DBNull guard. The column default "" keeps the Length checks in
            ' ValidateRecord and DropPivotView working on new rows.
            Return CStr(Me.mDataRow("AlternativeConnectionString"))
        End Get
        Set(ByVal Value As String)
            Me.mDataRow("AlternativeConnectionString") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Reads return Nothing and writes are discarded, matching the empty DeletedDateFieldName.
    ''' </summary>
    Public Property DeletedDate() As Date
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Date)

        End Set
    End Property
#End Region

#Region " IRGBusinessObject Members "

    ' Summary:
    '     Get business object attributes
    Public Overrides ReadOnly Property MenuAttribs() As Torvovia.Interfaces.MenuAttributes

        Get
            ' Puts the object in the "Core" menu group and schema, with the class caption as its
            ' menu text.
            Return New Torvovia.Interfaces.MenuAttributes With {
                  .MenuGroupName = "Core",
                  .SchemaName = "Core",
                  .Caption = ClassNameAsWords()}
        End Get
    End Property
    ''' <summary>
    ''' Adds no actions and returns the base list unchanged; ProcessUIAction below likewise handles
    ''' nothing.
    ''' </summary>
    Public Overrides Function GetUIActions() As System.Collections.Generic.List(Of UIAction)
        Dim result As List(Of UIAction) = MyBase.GetUIActions()

        Return result
    End Function

    Public Overrides Sub ProcessUIAction(ByVal action As UIAction)
    End Sub

    Public Overloads Overrides Function GetUIGroupControlProperties() As System.Collections.Generic.List(Of ControlGroupProperties)
        ' Defines the two detail groups of the edit form. The meaning of the constructor arguments
        ' belongs to ControlGroupProperties.
        Dim oProperties As New List(Of ControlGroupProperties)

        'Details
        oProperties.Add(New ControlGroupProperties(1, 1, ""))
        oProperties.Add(New ControlGroupProperties(2, 1, ""))

        Return oProperties
    End Function

    ''' <summary>
    ''' Describes the generic edit form. Each ControlProperties names the bound property, caption,
    ''' editor type and starting value. ControlGroupIndex 0 holds the text and memo fields, 1 the
    ''' custom-query flag and the lookups, and 2 the data-source checkboxes.
    ''' </summary>
    Public Overloads Overrides Function GetEditUISchema() As System.Collections.Generic.List(Of ControlProperties)
        Dim oProperties As New List(Of ControlProperties)

        'Panel Group 1 : Details
        Dim oTitle As ControlProperties = New ControlProperties With
            {
                .ControlGroupIndex = 0,
                .PropertyName = DISPLAY_FIELDNAME,
                .Caption = DISPLAY_FIELDNAME,
                .ControlTypeName = "TextEdit",
                .IgnoreValue = String.Empty,
                .InitialValue = Me.Title,
                .MaxLength = 100,
                .ValidationMethod = ControlProperties.ValidationMethodIndex.Mandatory
            }
        oProperties.Add(oTitle)
        Dim oDescription As New ControlProperties With
            {
                               .ControlGroupIndex = 0,
                               .PropertyName = "Description",
                               .Caption = "Description",
                               .ControlTypeName = "TextEdit",
                               .IgnoreValue = String.Empty,
                               .InitialValue = Me.Description,
                               .MaxLength = 16
                           }
        oProperties.Add(oDescription)
        Dim oSqlQueryString As New ControlProperties With
            {
                               .ControlGroupIndex = 0,
                               .PropertyName = "SqlQueryString",
                               .Caption = "Sql Query String",
                               .ControlTypeName = "MemoEdit",
                               .IgnoreValue = String.Empty,
                               .InitialValue = Me.SqlQueryString,
                               .MaxLength = 16
                           }
        oProperties.Add(oSqlQueryString)

        Dim oLayoutStringXml As New ControlProperties With
            {
                               .ControlGroupIndex = 0,
                               .PropertyName = "LayoutStringXml",
                               .Caption = "Layout String XML",
                               .ControlTypeName = "MemoEdit",
                               .IgnoreValue = String.Empty,
                               .InitialValue = Me.LayoutStringXML,
                               .MaxLength = 16
                           }
        oProperties.Add(oLayoutStringXml)

        Dim oParameterInfoXml As New ControlProperties With
            {
                               .ControlGroupIndex = 0,
                               .PropertyName = "ParameterInfoXml",
                               .Caption = "Parameter Info XML",
                               .ControlTypeName = "MemoEdit",
                               .IgnoreValue = String.Empty,
                               .InitialValue = Me.ParameterInfoXML,
                               .MaxLength = 16
                               }
        oProperties.Add(oParameterInfoXml)

        Dim oIsCustomQuery As ControlProperties = New ControlProperties With
            {
               .ControlGroupIndex = 1,
               .PropertyName = "IsCustomQuery",
               .Caption = "Is Custom Query",
               .ControlTypeName = "CheckEdit",
               .IgnoreValue = Nothing,
               .InitialValue = Me.IsCustomQuery
           }
        oProperties.Add(oIsCustomQuery)

        Dim oAppUserId As ControlProperties = New ControlProperties With
        {
                           .ControlGroupIndex = 1,
                           .PropertyName = "AppUserId",
                           .Caption = "App User",
                           .ControlTypeName = "LookUpEdit",
                           .IgnoreValue = 0,
                           .InitialValue = Me.AppUserId,
                           .OldLookUpDataObject = New Global.Torvovia.Core.AppUser(Me.SysArgs)
                       }
        oProperties.Add(oAppUserId)

        ' MasterTemplateId is Integer?, so for a template without a master the starting value is
        ' Nothing.
        Dim oMasterTemplateId As ControlProperties = New ControlProperties With
        {
                           .ControlGroupIndex = 1,
                           .PropertyName = "MasterTemplateId",
                           .Caption = "Master Template",
                           .ControlTypeName = "LookUpEdit",
                           .IgnoreValue = 0,
                           .InitialValue = Me.MasterTemplateId,
                           .LookUpDataObject = New Global.Torvovia.Core.PivotReportingTemplate(Me.SysArgs)
                       }
        oProperties.Add(oMasterTemplateId)

        Dim oPivotReportingTemplateGroupId As ControlProperties = New ControlProperties With
        {
                           .ControlGroupIndex = 1,
                           .PropertyName = "PivotReportingTemplateGroupId",
                           .Caption = "Group",
                           .ControlTypeName = "LookUpEdit",
                           .IgnoreValue = 0,
                           .InitialValue = Me.PivotReportingTemplateGroupId,
                           .LookUpDataObject = New Global.Torvovia.Core.PivotReportingTemplateGroup(Me.SysArgs)
                       }
        oProperties.Add(oPivotReportingTemplateGroupId)


        Dim oTableOrViewName As New ControlProperties With
        {
                           .ControlGroupIndex = 0,
                           .PropertyName = "TableOrViewName",
                           .Caption = "Table Or View Name",
                           .ControlTypeName = "TextEdit",
                           .IgnoreValue = String.Empty,
                           .InitialValue = Me.TableOrViewName,
                           .MaxLength = 200
                       }
        oProperties.Add(oTableOrViewName)

        Dim oUseLinqDataSource As ControlProperties = New ControlProperties With
            {
               .ControlGroupIndex = 2,
               .PropertyName = "UseLinqDataSource",
               .Caption = "Use Linq Data Source",
               .ControlTypeName = "CheckEdit",
               .IgnoreValue = Nothing,
               .InitialValue = Me.UseLinqDataSource
           }
        oProperties.Add(oUseLinqDataSource)

        Dim oUseCurrentConnection As ControlProperties = New ControlProperties With
        {
               .ControlGroupIndex = 2,
               .PropertyName = "UseCurrentConnection",
               .Caption = "Use Current Connection",
               .ControlTypeName = "CheckEdit",
               .IgnoreValue = Nothing,
               .InitialValue = Me.UseCurrentConnection
           }
        oProperties.Add(oUseCurrentConnection)

        Dim oAlternativeConnectionString As New ControlProperties() With
        {.ControlGroupIndex = 0,
         .PropertyName = "AlternativeConnectionString",
         .Caption = "Alternative Connection String",
         .ControlTypeName = "TextEdit",
         .IgnoreValue = String.Empty,
         .InitialValue = Me.AlternativeConnectionString,
         .MaxLength = 128
        }
        oProperties.Add(oAlternativeConnectionString)

        Return oProperties
    End Function

    Public Overrides Sub AfterDefaultPropertyValuesSet(genUI As IGenericUI)

    End Sub

    Public Overrides Function GetUIDependants() As System.Collections.Generic.List(Of BusinessObjectDependant)
        Dim oDependants As New List(Of BusinessObjectDependant)

        Return oDependants
    End Function

    ''' <summary>
    ''' Filter controls for the list screen: master template and group lookups, each built with 0 as
    ''' its ignore and initial values.
    ''' </summary>
    Public Overrides Function GetFetchListUISchema() As System.Collections.Generic.List(Of ControlProperties)
        Dim oCriteria As New List(Of ControlProperties)

        Dim oMasterTemplateId As ControlProperties = New ControlProperties(0, "MasterTemplateId", "Master Template", "LookUpEdit", 0, 0,
               New PivotReportingTemplate(Me.SysArgs))
        oCriteria.Add(oMasterTemplateId)

        Dim oPivotReportingTemplateGroupId As ControlProperties = New ControlProperties(0, "PivotReportingTemplateGroupId", "Group", "LookUpEdit", 0, 0,
               New PivotReportingTemplateGroup(Me.SysArgs))
        oCriteria.Add(oPivotReportingTemplateGroupId)

        Return oCriteria
    End Function

    ''' <summary>
    ''' Report criteria use the same two lookups, built with the same constructor as
    ''' GetFetchListUISchema.
    ''' </summary>
    Public Overrides Function GetReportCriteriaUISchema() As System.Collections.Generic.List(Of ControlProperties)
        Dim oCriteria As ControlProperties

        Dim oCriteriaSchema As New List(Of ControlProperties)

        oCriteria = New ControlProperties(0, "MasterTemplateId", "Master Template", "LookUpEdit", 0, 0,
               New PivotReportingTemplate(Me.SysArgs))
        oCriteriaSchema.Add(oCriteria)

        oCriteria = New ControlProperties(0, "PivotReportingTemplateGroupId", "Group", "LookUpEdit", 0, 0,
               New PivotReportingTemplateGroup(Me.SysArgs))
        oCriteriaSchema.Add(oCriteria)

        Return oCriteriaSchema
    End Function

    ' BusinessObject
    ''' <summary>
    ''' Get Class Name As Words
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ClassNameAsWords() As String

        ClassNameAsWords = ClassNameToText

    End Function

    ''' <summary>
    ''' Get data used when adding this tables data to the modules TableData list
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' e.g. return New ModuleTableDataValues With {.Description = ClassAsWords,
    '''              .TableName = Ticket.TableName(Me.SysArgs.Db.Provider),
    '''              .ValueFieldName = PreferenceItem.FieldNames.LookupCode,
    '''              .DisplayFieldName = PreferenceItem.FieldNames.Description}
    ''' </remarks>
    Public Overrides Function GetModuleTableData() As ModuleTableDataValues

        ' Registers this table for module table data, with the primary key as value column and
        ' Title as display column.
        Return New ModuleTableDataValues With {.Description = ClassAsWords(),
                  .TableName = TableName,
                  .ValueFieldName = PRIMARY_KEY_FIELDNAME,
                  .DisplayFieldName = DISPLAY_FIELDNAME}
    End Function

#End Region

#Region " DataTableInit "

    ''' <summary>
    ''' Defines the in-memory columns behind every property. The defaults here are what a fresh
    ''' record holds before AddNew: AppUserId and group -1, DisplayTypeId 0, MasterTemplateId and
    ''' the description and XML columns DBNull, and flags False. CreateDataRow must come after all
    ''' column adds so the row gets every column.
    ''' </summary>
    Public Overrides Sub DataTableInit()
        MyBase.DataTableInit()

        With Me.mDataTable
            Dim oPk As DataColumn = New DataColumn(PRIMARY_KEY_FIELDNAME, GetType(Integer))
            ' 0 is the unsaved id: OpenRecord refuses it and Clone resets to it.
            oPk.DefaultValue = 0
            .Columns.Add(oPk)

            Dim oTitle As DataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            oTitle.DefaultValue = ""
            .Columns.Add(oTitle)

            Dim oDescription As DataColumn = New DataColumn("Description", GetType(String))
            oDescription.DefaultValue = DBNull.Value
            .Columns.Add(oDescription)

            Dim oSqlQueryString As DataColumn = New DataColumn("SqlQueryString", GetType(String))
            oSqlQueryString.DefaultValue = ""
            .Columns.Add(oSqlQueryString)

            Dim oLayoutStringXML As DataColumn = New DataColumn("LayoutStringXML", GetType(String))
            oLayoutStringXML.DefaultValue = DBNull.Value
            .Columns.Add(oLayoutStringXML)

            Dim oParameterInfoXML As DataColumn = New DataColumn("ParameterInfoXML", GetType(String))
            oParameterInfoXML.DefaultValue = DBNull.Value
            .Columns.Add(oParameterInfoXML)

            Dim oIsCustomQuery As DataColumn = New DataColumn("IsCustomQuery", GetType(Boolean))
            oIsCustomQuery.DefaultValue = False
            .Columns.Add(oIsCustomQuery)

            Dim oAppUserId As DataColumn = New DataColumn("AppUserId", GetType(Integer))
            oAppUserId.DefaultValue = -1
            .Columns.Add(oAppUserId)

            ' There is no default, so CreatedDateTime stays DBNull until AddNew or SaveRecord
            ' stamps it.
            Dim oCreatedDateTime As DataColumn = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(oCreatedDateTime)

            Dim oConcurTimestamp As DataColumn = New DataColumn("ConcurTimestamp", GetType(Byte()))
            oConcurTimestamp.DefaultValue = Nothing
            .Columns.Add(oConcurTimestamp)

            Dim oDisplayTypeId As DataColumn = New DataColumn("DisplayTypeId", GetType(Integer))
            oDisplayTypeId.DefaultValue = 0
            .Columns.Add(oDisplayTypeId)

            Dim oMasterTemplateId As DataColumn = New DataColumn("MasterTemplateId", GetType(Integer))
            oMasterTemplateId.DefaultValue = DBNull.Value
            .Columns.Add(oMasterTemplateId)

            Dim oPivotReportingTemplateGroupId As DataColumn = New DataColumn("PivotReportingTemplateGroupId", GetType(Integer))
            oPivotReportingTemplateGroupId.DefaultValue = -1
            .Columns.Add(oPivotReportingTemplateGroupId)

            Dim oTableOrViewName As DataColumn = New DataColumn("TableOrViewName", GetType(String))
            oTableOrViewName.DefaultValue = ""
            .Columns.Add(oTableOrViewName)

            Dim oUseLinqDataSource As DataColumn = New DataColumn("UseLinqDataSource", GetType(Boolean))
            oUseLinqDataSource.DefaultValue = False
            .Columns.Add(oUseLinqDataSource)

            Dim oUseCurrentConnection As DataColumn = New DataColumn("UseCurrentConnection", GetType(Boolean))
            oUseCurrentConnection.DefaultValue = False
            .Columns.Add(oUseCurrentConnection)

            Dim oAlternativeConnectionString As DataColumn = New DataColumn("AlternativeConnectionString", GetType(String))
            oAlternativeConnectionString.DefaultValue = ""
            .Columns.Add(oAlternativeConnectionString)

        End With

        Me.mDataRow = Me.CreateDataRow()
    End Sub
#End Region

#Region " Add New "
    ''' <summary>
    ''' Add New
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        ' After the base reset, sets the values a new template needs beyond the column defaults.
        ' UseCurrentConnection = True lets a new template pass the connection check without an
        ' alternative string.
        MyBase.AddNew()

        PivotReportingTemplateGroupId = -1
        TableOrViewName = String.Empty
        ' Stamped here and again on insert in SaveRecord, so the stored value is the time of the
        ' first save.
        Me.mDataRow("CreatedDateTime") = Now
        UseCurrentConnection = True

    End Sub
#End Region

#Region " Clone "
    ''' <summary>
    ''' Clone the current object and make it new
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        'Mark the current as the new object
        Me.IsNew = True

        ' Zeroing OldId and the key makes the next SaveRecord insert a copy. All other columns,
        ' including ConcurTimestamp, keep the source values, and IsTimeStampCurrent filters on the
        ' zeroed OldId.
        Me.OldId = 0
        Me.mDataRow(PRIMARY_KEY_FIELDNAME) = 0

    End Sub
#End Region

#Region " Open and Data Access "

#Region " By Value "
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' Id 0 is refused without touching the database; any other value becomes an Id = filter.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed,
                                "Unable to open record where Id has not been specified.")
        End If

        Dim FilterArgs As New FilterArguments

        With FilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        ' Routed through the override below, so every open by value goes through the same filter
        ' path.
        Return Me.OpenRecordByFilterArguments(FilterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

#Region " By Title AppUserId "
    ''' <summary>
    ''' Opens by the Title and owner pair that ValidateRecordUsingDatabase keeps unique.
    ''' ImportTemplates uses it to find an existing master with the same title.
    ''' </summary>
    Public Function OpenRecordByTitleAppUserId(ByVal title As String,
                                               ByVal appUserId As Integer) As IMethodResult
        Dim filterargs As New FilterArguments
        With filterargs
            .ClearFilterParameters()
            .Title("=") = title
            .AppUserId("=") = appUserId
        End With

        Return OpenRecordByFilterArguments(filterargs)
    End Function
#End Region

#Region " Save "

    ''' <summary>
    ''' Save the record to database.
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Runs in a fixed order: choose the action and stamp new rows, validate in memory, validate
    ''' against the database, write, broadcast, then drop the view. Validation errors return before
    ''' any write, and a SaveData failure returns its message. An exception from SaveData, the
    ''' broadcast or the view drop becomes an error result instead of propagating.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal bBroadCastEvents As Boolean) As IMethodResult

        Dim objResult As IMethodResult = New MethodResult
        Dim objAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction

        'Is this a new record?
        If Me.IsNew Then

            'Set the record action type
            objAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.AddRecord

            'Set the created date and time
            Me.mDataRow("CreatedDateTime") = Now()

            'Reset Use LINQ once it has been used to create a new view.
            UseLinqDataSourceHasChanged = False
        Else

            'Set the record action type
            objAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.UpdateRecord
        End If

        ' Validate
        Dim errors = Me.ValidateRecord()
        ' Runs after the in-memory checks and appends to the same list, so one result reports both
        ' kinds of error.
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        'Save the record
        Dim errMsg As String = String.Empty
        Try

            If Not Me.SaveData(errMsg) Then
                Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, errMsg)
            End If

            'Broadcast an event message to the object event listeners 
            If bBroadCastEvents Then Me.BroadCastEvents(objAction, Me.Id)

            ' Drop the pivot view if interactive query checkbox was turned off.
            If Not Me.UseLinqDataSource And UseLinqDataSourceHasChanged Then
                ' Reached only by an existing record whose UseLinqDataSource was changed and is
                ' now False, because inserts clear the flag above. Both the alternative and the
                ' main database are then asked to drop the view for this Id.
                DropPivotView()
            End If

            'Set success result.
            objResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            objResult = New MethodResult("Error Saving " & ClassNameAsWords(), ex)
        End Try

        'Return the result
        Return objResult

    End Function

    ''' <summary>
    ''' Tells ValidateRecord which application is saving; only AdminApp adds the group requirement.
    ''' The value is per instance, unlike AdminCanDeleteMasterTemplates.
    ''' </summary>
    Public Property ApplicationIndex As Constants.ApplicationIndex
        Get
            Return _ApplicationIndex
        End Get
        Set(value As Constants.ApplicationIndex)
            _ApplicationIndex = value
        End Set
    End Property
#End Region

#Region " ValidateRecord "

    ''' <summary>
    ''' Each broken rule adds one error keyed by field: Title required; display type non-zero; a
    ''' master (AppUserId 0) may not name a master; SQL required only when no master is set; an
    ''' alternative connection string when the current connection is not used; a group in the admin
    ''' app.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

        Dim oErrors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Title) Then
            oErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Title must be specified."))
        End If
        If Me.DisplayTypeId = 0 Then
            oErrors.Add(New ValidateRecordResult("DisplayTypeId", "Display Type must be specified."))
        End If
        ' Example: AppUserId 0 with MasterTemplateId 12 fails, while AppUserId 0 with
        ' MasterTemplateId Nothing or 0 passes.
        If Me.AppUserId = 0 AndAlso Me.MasterTemplateId IsNot Nothing AndAlso Me.MasterTemplateId > 0 Then
            oErrors.Add(New ValidateRecordResult("MasterTemplateId", "Master templates can not have a parent master template"))
        End If
        If Me.MasterTemplateId Is Nothing OrElse Me.MasterTemplateId <= 0 Then
            ' Trim means SQL made only of spaces counts as missing; IsCustomQuery changes only the
            ' message.
            If Len(Trim(Me.SqlQueryString)) = 0 Then
                If IsCustomQuery Then
                    oErrors.Add(New ValidateRecordResult("SqlQueryString", "When using custom query mode, enter your query name in the Sql Query field."))
                Else
                    oErrors.Add(New ValidateRecordResult("SqlQueryString", "Sql Query String must be specified."))
                End If

            End If

        End If
        If Not UseCurrentConnection And AlternativeConnectionString.Length = 0 Then
            oErrors.Add(New ValidateRecordResult("UseCurrentConnection",
                                                 "Alternative Connnection String is required when 'Use Current Connection' is unchecked."))
        End If
        If Me.ApplicationIndex = Constants.ApplicationIndex.AdminApp Then
            If Me.PivotReportingTemplateGroupId <= 0 Then
                oErrors.Add(New ValidateRecordResult("PivotReportingTemplateGroupId", "Template Group must be specified."))
            End If
        End If

        Return oErrors
    End Function

    ''' <summary>
    ''' Adds database-side errors to the caller's list: a Title and AppUserId clash with any other
    ''' record, and a stale ConcurTimestamp. The clash query is skipped only when SkipDbUniquesness
    ''' is set and the record is new.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        If Not (Me.SkipDbUniquesness And Me.IsNew) Then

            Dim filterArgs As New FilterArguments
            filterArgs.Title("=") = Title
            filterArgs.AppUserId("=") = AppUserId
            ' Excluding the record's own Id stops an update from counting itself. A new record has
            ' Id 0, so every row with the same title and owner counts.
            filterArgs.Id("<>") = Id
            Dim intCount As Integer
            Using dbCmd As Common.DbCommand =
        Data.CreateCommand(Me.SysArgs.Db, Me.mDbTransaction, filterArgs,
            "SELECT COUNT(PivotReportingTemplateId) AS Tally FROM [Core].[PivotReportingTemplate]")
                intCount = Data.ExecuteScalar(Of Integer)(Me.SysArgs, Me.mDbTransaction, dbCmd, 0)
            End Using

            If intCount > 0 Then
                errors.Add(New ValidateRecordResult(PRIMARY_KEY_FIELDNAME, "Record already exists."))
            End If

        End If

        ' The concurrency check runs even when the uniqueness query was skipped.
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult("ConcurTimestamp",
                                                ConcurrencyErrorMessage))
        End If

        If errors.Count > 0 Then
            ' Rewrites the generic duplicate message, whether from this check or an earlier one,
            ' into template wording. Only the first matching entry is rewritten.
            For Each item In errors
                If item.ErrorMessage = "Record already exists." Then
                    item.ErrorMessage = String.Format("Please choose a different template name.{0}There is already a template with the same name and user.", vbNewLine)
                    Return
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Checks to see if the records time stamp is current or not.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'Any records with a non-null defined time stamp column name can be checked. Others can do away with the IsCurrentTimeStamp() function in the FieldNames structure.
        If FieldNames.ConcurTimestamp.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Matches the stored row by OldId together with the timestamp this object currently
            ' holds.
            .Id("=") = CInt(Me.OldId)
            .ConcurTimestamp("=") = Me.ConcurTimestamp
        End With
        ' A False result makes ValidateRecordUsingDatabase add ConcurrencyErrorMessage, which
        ' stops the save.
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#Region " Delete "
    ''' <summary>
    ''' Deletes through the base, then drops the generated pivot view if UseLinqDataSource is True.
    ''' The flag is read from this object, so the object should hold the record being deleted. A
    ''' failed base result is returned untouched.
    ''' </summary>
    Public Overrides Function DeleteRecord(Value As Object, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim methRes = MyBase.DeleteRecord(Value, bBroadCastEvents, bIgnoreWarnings)
        If methRes.Result = IMethodResult.MethodResultStatus.Success AndAlso UseLinqDataSource Then
            DropPivotView()
        End If
        Return methRes

    End Function

    ''' <summary>
    ''' Asks the alternative database, when a string is set, to drop the view without a transaction.
    ''' It then asks the main database, inside the current transaction.
    ''' </summary>
    Private Sub DropPivotView()
        If AlternativeConnectionString.Length > 0 Then
            DynamicFactory.DropPivotViewIfExists(AlternativeConnectionString, Nothing, Me.Id)
        End If
        DynamicFactory.DropPivotViewIfExists(Me.SysArgs.Db.ConnectionString, Me.mDbTransaction, Me.Id)
    End Sub

    ''' <summary>
    ''' Checks to see if the record is ok to be deleted.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object,
                                             Optional ByVal bIgnoreWarnings As Boolean = False) As IMethodResult

        ' The value must convert to Integer. It is also passed to OpenRecord, so 0 returns that
        ' method's Failed result at once.
        Dim intID As Integer = CType(value, Integer)

        Dim sSummaryWarningMsg As StringBuilder = New StringBuilder

        Dim sSummaryErrorMsg As StringBuilder = New StringBuilder

        Dim objResult As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

        'Open the record and check the return value.
        Dim oTemplate As PivotReportingTemplate = New PivotReportingTemplate(Me.SysArgs, Me.mDbTransaction)
        ' A separate instance is opened so the permission check does not replace this object's
        ' row.
        Dim result As IMethodResult = oTemplate.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Return result
        End If

        ' Full rights go to super admins, and to admins while AdminCanDeleteMasterTemplates is on.
        ' They get only a warning when a master still has children, e.g. "There are 3 user
        ' templates linked to this master template."
        If Me.SysArgs.IsSuperAdminUser Or (AdminCanDeleteMasterTemplates And Me.SysArgs.IsAdminUser) Then
            If oTemplate.AppUserId = 0 Then 'Master Template
                Dim intChildCount = oTemplate.RecordCountByMasterTemplateId(CInt(value))
                If intChildCount > 0 Then
                    sSummaryWarningMsg.Append("There are " & intChildCount.ToString & " user templates linked to this master template." & vbNewLine)
                End If
            End If
        Else
            ' Everyone else may delete their own templates. An admin deleting another user's
            ' template gets a confirmation warning on objResult, and other users get an error.
            ' Templates with AppUserId 0 or less are refused as masters.
            If oTemplate.AppUserId > 0 Then
                If oTemplate.AppUserId = CInt(Me.SysArgs.AppUserId) Then 'All good
                ElseIf Me.SysArgs.IsAdminUser Then
                    'This should rarely if ever happen, but support deleting templates individually on request from the user. Sometimes they share the same user name, and can't tell who made the template. Only the Admin user can delete for another user.
                    objResult.WarningMessage = $"This is another users template, are you sure you want to delete {oTemplate.AppUser.AppUserName}'s Template?"
                Else
                    sSummaryErrorMsg.Append("You can only delete your own templates." & vbNewLine)
                End If
            Else 'App User Id = 0
                sSummaryErrorMsg.Append("Only Super Admin users can delete master templates" & vbNewLine)
            End If
        End If

        'Destroy instance object
        oTemplate = Nothing

        'Check for errors
        If sSummaryErrorMsg.Length > 0 Then
            ' Errors win over warnings. With bIgnoreWarnings a bare Success is returned, dropping
            ' both kinds of warning. Otherwise the child-count warning or objResult, whichever
            ' carries the warning, is returned as Success.
            Return New MethodResult(IMethodResult.MethodResultStatus.Errors, sSummaryErrorMsg.ToString())
        Else
            'Return the object
            If bIgnoreWarnings Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Else
                'Check if there are warnings
                If sSummaryWarningMsg.Length > 0 Then
                    Dim r As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
                    r.WarningMessage = sSummaryWarningMsg.ToString
                    Return r
                Else
                    Return objResult
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Calls DeleteRecord for every template whose MasterTemplateId equals value, so each child
    ''' also drops its own pivot view. It stops at the first failure and passes that message back
    ''' through errMsg.
    ''' </summary>
    Public Overrides Function DeleteChildren(value As Object, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
        Try
            Dim oTemplate As PivotReportingTemplate
            Dim methRes As IMethodResult

            Dim tmpltLst As Global.System.Collections.Generic.List(Of Global.Torvovia.Core.PivotReportingTemplate)
            tmpltLst = ListAsPivotReportingTemplatesByMasterTemplateId(CInt(value))

            For Each oTemplate In tmpltLst
                methRes = oTemplate.DeleteRecord(oTemplate.Id, bBroadCastEvents, bIgnoreWarnings)
                If methRes.Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = methRes.ErrorMessage
                    Return False
                End If

            Next
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns fresh FilterArguments for the bulk-delete helpers, cleared when EnforceDelete is
    ''' set. Each caller then adds exactly one equality condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

    ''' <summary>
    ''' Bulk-deletes every template owned by one user through the base filter delete.
    ''' </summary>
    Public Function DeleteRecordsByAppUserId(ByVal value As Integer,
                                             ByVal bBroadCastEvents As Boolean,
                                             ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.AppUserId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByMasterTemplateId(ByVal value As Integer,
                                             ByVal bBroadCastEvents As Boolean,
                                             ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.MasterTemplateId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPivotReportingTemplateGroupId(ByVal value As Integer,
                                             ByVal bBroadCastEvents As Boolean,
                                             ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PivotReportingTemplateGroupId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region " Fetch List "

#Region " List As Data Table"
    ''' <summary>
    ''' Lists master templates only, selected by AppUserId = 0.
    ''' </summary>
    Public Function ListAsMasterTemplateLookupDataTable() As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.AppUserId("=") = 0
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Runs LIST_SQL with the WHERE built from filterArgs, ordered by Title. Any
    ''' OptionalStringArgument other than "" throws, so callers must leave it empty.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strSql As String
        Dim strOrderBySql As String
        Dim strOptionalWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSql = LIST_SQL
                strOrderBySql = LIST_SQL_ORDER_BY
                strOptionalWhere = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)

        Using dbCmd As System.Data.Common.DbCommand =
            CreateCommand(Me.SysArgs, Me.mDbTransaction, filterArgs,
                strSql,
                strWhere,
                strOrderBySql, strOptionalWhere
            )
            Return Data.ExecuteDataTable(Me.SysArgs, Me.mDbTransaction, dbCmd)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds an ID and Title list, with table-qualified columns ordered by Title, and hands the
    ''' parts to the base overload with an empty GROUP BY.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim listSql As String = ""
        Dim groupBySql As String
        Dim orderBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                listSql = "SELECT " & _
                    " [Core].[PivotReportingTemplate].PivotReportingTemplateId As [ID], " & _
                    "[Core].[PivotReportingTemplate].Title AS [Title] " & _
                    "FROM [Core].[PivotReportingTemplate]"
                orderBySql = " ORDER BY " & "[Core].[PivotReportingTemplate]" & "." & "Title" & " ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs,
                                        listSql, whereSql,
                                        orderBySql, groupBySql)
    End Function


    ''' <summary>
    ''' Called before inserting an item into a combo via FetchListForComboControl and if returning false, FetchListForComboControl doesn't insert this row.
    ''' Created because of linqdatasource paging. We filter out rows as the datasource is already filtered into pages.
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns>Boolean, true if not already in the table - determined by the unique fields returned.</returns>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        ' Title with AppUserId is the pair ValidateRecordUsingDatabase treats as unique.
        ' GetMappedFieldNames translates the names to those used in the table before comparing.
        Dim uniqueFldNames() As String = {DISPLAY_FIELDNAME, "AppUserId"}
        uniqueFldNames = GetMappedFieldNames(uniqueFldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFldNames)

    End Function

    ''' <summary>
    ''' Return a DataTable of Template List used by PivotList.ascx for generic UI controls
    ''' and for linq DS used by PivotList User Control.
    ''' </summary>
    ''' <param name="filterArgs">IFilterArguments for list filtering</param>
    ''' <param name="hideDeletedRecords">True for deleted records shown</param>
    ''' <returns>DataTable</returns>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, hideDeletedRecords As Boolean) As Object
        ' The default sort for this list is Title.
        Dim orderBySQL As String
        orderBySQL = " ORDER BY Title "
        Return FetchList(filterArgs, orderBySQL, hideDeletedRecords)
    End Function

    ''' <summary>
    ''' Reads from the view Core.Vw_PivotReportingTemplateList. The WHERE is built once, then
    ''' rebuilt after blanking each parameter's TableName so the conditions use bare column names
    ''' that fit the view. Users who are neither admin nor super admin are then limited to their own
    ''' rows plus masters.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String, hideDeletedRecords As Boolean) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim selectSQL As String = ""
        Dim groupBySQL As String = ""
        Dim whereSQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySQL = ""
                selectSQL = "select * from Core.Vw_PivotReportingTemplateList"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSQL = CreateWhereFromArrayList(filterArgs)

        If filterArgs IsNot Nothing AndAlso filterArgs.FilterParameters.Count > 0 Then
            For Each item In filterArgs.FilterParameters
                item.TableName = String.Empty
            Next

            whereSQL = CreateWhereFromArrayList(filterArgs)
        End If


        If String.IsNullOrEmpty(orderBySQL) Then orderBySQL = LIST_SQL_ORDER_BY

        'Restrict List from other user templates
        If Not SysArgs.IsSuperAdminUser AndAlso Not SysArgs.IsAdminUser Then
            If Len(whereSQL) = 0 Then
                whereSQL = " WHERE "
            Else
                whereSQL = whereSQL & " AND "
            End If
            ' For user 42, a WHERE already built from filters gets " AND  (AppUserId = 42 OR
            ' AppUserId = 0)" appended; with no filters the text becomes " WHERE  (AppUserId = 42
            ' OR AppUserId = 0)". The id is an Integer, so only digits are concatenated.
            whereSQL = whereSQL & " (AppUserId = " & SysArgs.AppUserId.ToString & " OR AppUserId = 0)"
        End If

        Return GetDataTable(filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)
    End Function
#End Region

#Region " List As PivotReportingTemplates "

    Public Function ListAsPivotReportingTemplates() As List(Of PivotReportingTemplate)
        Return ListAsPivotReportingTemplates(New FilterArguments)
    End Function

    ''' <summary>
    ''' Each reader row fills a new instance that shares this transaction. There is no ORDER BY, so
    ''' the list follows database order.
    ''' </summary>
    Private Function ListAsPivotReportingTemplates(ByVal filterArgs As IFilterArguments) As List(Of PivotReportingTemplate)

        Dim oList As New List(Of PivotReportingTemplate)
        Dim oPivotReportingTemplate As PivotReportingTemplate
        Dim strWhereClause As String = CreateWhereFromArrayList(filterArgs)
        Dim sql As String = $"SELECT * FROM {TABLE_NAME}{strWhereClause}"
        Using dbCmd As System.Data.Common.DbCommand = Me.FilterArgsToDbCommand(SysArgs, sql, filterArgs)
            Try
                Using dr As Common.DbDataReader = Data.ExecuteReader(Me.SysArgs, Me.mDbTransaction, dbCmd)
                    While dr.Read
                        oPivotReportingTemplate = New PivotReportingTemplate(Me.SysArgs, mDbTransaction)
                        oPivotReportingTemplate.OpenRecordByDataReaderRow(dr)
                        oList.Add(oPivotReportingTemplate)
                    End While
                End Using
                Return oList
            Catch ex As Exception
                Throw ex
            End Try
        End Using
    End Function
#End Region

#Region " Fetch lists for Bunches. Ones attached to key Entity instances/Objects. "

#Region " ... by AppUserId "
    ''' <summary>
    ''' Goes through FetchList, so the view and the per-user restriction apply. The ListAsDataTable
    ''' variants read the table with no user restriction.
    ''' </summary>
    Public Function FetchListByAppUserId(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.AppUserId("=") = value
        Return FetchList(filterArgs, False)
    End Function
    Public Function ListAsDataTableByAppUserId(ByVal value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.AppUserId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function


    ''' <summary>
    ''' Returns full objects for every template owned by the given user.
    ''' </summary>
    Public Function ListAsPivotReportingTemplatesByAppUserId(ByVal value As Integer) As List(Of PivotReportingTemplate)
        Dim filterArgs As New FilterArguments
        filterArgs.AppUserId("=") = value
        Return ListAsPivotReportingTemplates(filterArgs)
    End Function

#End Region

#Region " ... by MasterTemplateId "
    Public Function FetchListByMasterTemplateId(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.MasterTemplateId("=") = value
        Return FetchList(filterArgs, False)
    End Function
    Public Function ListAsDataTableByMasterTemplateId(ByVal value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.MasterTemplateId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' DeleteChildren and ResetUserLayoutsForThisTemplate use this to find a master's children.
    ''' </summary>
    Public Function ListAsPivotReportingTemplatesByMasterTemplateId(ByVal value As Integer) As List(Of PivotReportingTemplate)
        Dim filterArgs As New FilterArguments
        filterArgs.MasterTemplateId("=") = value
        Return ListAsPivotReportingTemplates(filterArgs)
    End Function

#End Region

#Region " ... by PivotReportingTemplateGroupId "
    Public Function FetchListByPivotReportingTemplateGroupId(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.PivotReportingTemplateGroupId("=") = value
        Return FetchList(filterArgs, False)
    End Function
    Public Function ListAsDataTableByPivotReportingTemplateGroupId(ByVal value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.PivotReportingTemplateGroupId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPivotReportingTemplatesByPivotReportingTemplateGroupId(ByVal value As Integer) As List(Of PivotReportingTemplate)
        Dim filterArgs As New FilterArguments
        filterArgs.PivotReportingTemplateGroupId("=") = value
        Return ListAsPivotReportingTemplates(filterArgs)
    End Function

#End Region

#End Region

#Region " Fetch lists for combo box drop downs. "

#Region " ... by MasterTemplate Id "
    ''' <summary>
    ''' Combo list of the child templates of one master.
    ''' </summary>
    Public Function FetchListForComboControlByMasterTemplateId(mastertemplateid As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.MasterTemplateId("=") = mastertemplateid
        Return Me.FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region " ... by Template Group Id "
    Public Function FetchListForComboControlByPivotReportingTemplateGroupId(pivotreportingtemplategroupid As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.PivotReportingTemplateGroupId("=") = pivotreportingtemplategroupid
        Return Me.FetchListForComboControl(filterArgs)
    End Function
#End Region

#End Region

#Region " Count Queries "
#Region " ... by AppUser Id "
    ''' <summary>
    ''' Counts through the base filter count.
    ''' </summary>
    Public Function RecordCountByAppUserId(appUserId As Integer) As Integer
        Dim filterargs As New FilterArguments
        filterargs.AppUserId("=") = appUserId
        Return Me.RecordCountByFilterArguments(filterargs)
    End Function
#End Region

#Region " ... by Master Template Id "
    ''' <summary>
    ''' DeleteRecordOK uses this count to warn before a master with children is deleted.
    ''' </summary>
    Public Function RecordCountByMasterTemplateId(masterTemplateId As Integer) As Integer
        Dim filterargs As New FilterArguments
        filterargs.MasterTemplateId("=") = masterTemplateId
        Return Me.RecordCountByFilterArguments(filterargs)
    End Function
#End Region

#Region " ... by Pivot Reporting Template Group Id "
    Public Function RecordCountByPivotReportingTemplateGroupId(pivotReportingTemplateGroupId As Integer) As Integer
        Dim filterargs As New FilterArguments
        filterargs.PivotReportingTemplateGroupId("=") = pivotReportingTemplateGroupId
        Return Me.RecordCountByFilterArguments(filterargs)
    End Function
#End Region

#Region " ... by Title AppUserId "

    ''' <summary>
    ''' Counts templates with this title and owner. A result above 0 means saving a different record
    ''' with this pair would fail the uniqueness check.
    ''' </summary>
    Public Function RecordCountByTitleAppUserId(title As String,
                                                          appUserId As Integer) As Integer
        Dim filterargs As New FilterArguments
        filterargs.Title("=") = title
        filterargs.AppUserId("=") = appUserId
        Return Me.RecordCountByFilterArguments(filterargs)
    End Function
#End Region

#End Region

#End Region

#End Region

#Region " Extended "

    'MS SQL default Schema is dbo. If there is a custom schema specified, then just use the table, change this default MS SQL Schema name here if you use a different schema name.
    Public Overrides ReadOnly Property TableName() As String
        Get
            ' Returns the schema-qualified table used by the generic base operations.
            Return TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return PRIMARY_KEY_FIELDNAME
        End Get
    End Property

    ' BusinessObject
    Public Overrides ReadOnly Property DeletedDateFieldName() As String
        Get
            ' Empty, because this table has no deleted-date column.
            Return ""
        End Get
    End Property
    ' BusinessObject
    Public Overrides ReadOnly Property TimeStampFieldName() As String
        Get
            ' Names the row-version column that the base class uses for concurrency.
            Return "ConcurTimestamp"
        End Get
    End Property
    ' BusinessObject
    Public Overrides ReadOnly Property DisplayFieldNames() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#Region " Object Type Code "
    ''' <summary>
    ''' Uses the runtime type name, so a derived class reports its own name.
    ''' </summary>
    Public Overrides Function ObjectType() As String
        Return Me.GetType.Name
    End Function
#End Region

    ''' <summary>
    ''' The transaction goes to the base by reference. Related objects created in this class are
    ''' passed mDbTransaction, so they run in the same transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, Optional ByRef dbTrans As Common.DbTransaction = Nothing)
        MyBase.New(sysArgs, dbTrans)
    End Sub

#Region " Table Schema Info Data Table "
    Public Overloads Shared Function GetDatabaseTableInfoSchema(ByVal sysArgs As ISystemArguments) As DataTable
        ' Lists every table and view of the current database without a transaction. Schema Sales
        ' and table Orders give TableOrViewName "[Sales].[Orders]" and Description "Orders
        ' (Sales)".
        Dim sql As String = "SELECT TOP (100) PERCENT '[' + TABLE_SCHEMA + '].[' + TABLE_NAME + ']' AS TableOrViewName, TABLE_NAME + ' (' + TABLE_SCHEMA + ')' AS Description, TABLE_NAME, TABLE_SCHEMA FROM INFORMATION_SCHEMA.TABLES ORDER BY Description"

        Return Data.ExecuteDataTable(sysArgs, Nothing, sql)
    End Function

    ''' <summary>
    ''' Loads the schema list and delegates. Callers that resolve many queries can load the table
    ''' once and call the other overload.
    ''' </summary>
    Public Shared Function ExtractTableNameFromQuery(ByVal sysArgs As ISystemArguments, sql As String) As String
        Return ExtractTableNameFromQuery(GetDatabaseTableInfoSchema(sysArgs), sql)
    End Function

#End Region

    ''' <summary>
    ''' Takes the token after the first "from" that stands between spaces and resolves it through
    ''' FirstTableName. "SELECT * FROM dbo.Orders WHERE x = 1" gives the token "dbo.orders". Returns
    ''' "" when there is no such token or it matches nothing.
    ''' </summary>
    Public Shared Function ExtractTableNameFromQuery(dtTableInfoSchema As DataTable, sql As String) As String
        Dim arySql() As String = sql.Split(" "c)
        Dim fromFound As Boolean
        For Each item As String In arySql
            If fromFound Then
                Return FirstTableName(dtTableInfoSchema, item.ToLower)
            End If
            If item.ToLower = "from" Then fromFound = True
        Next

        Return String.Empty
    End Function

    ''' <summary>
    ''' Strips "dbo." and all brackets, then matches on table name alone; if that fails, it splits
    ''' "schema.table" and matches both parts, case-insensitively. "[sales].[orders]" becomes
    ''' "sales.orders", misses the first pass, then matches schema sales and table orders. When
    ''' several schemas share a table name, the first row in the table wins.
    ''' </summary>
    Private Shared Function FirstTableName(dtTableInfoSchema As DataTable, ByVal value As String) As String

        ' Replace removes every "dbo." in the token, so "dbo.orders" becomes "orders" before the
        ' name-only pass.
        If value.StartsWith("dbo.") Then value = value.Replace("dbo.", String.Empty)
        value = value.Replace("[", "").Replace("]", "")
        For Each dr As DataRow In dtTableInfoSchema.Rows
            If dr("TABLE_NAME").ToString.ToLower = value Then
                Return dr("TableOrViewName").ToString
            End If
        Next

        If InStr(value, ".") > -1 Then
            Dim parts() As String = value.Split("."c)
            If parts.Length = 2 Then
                Dim schemaName As String = parts(0).ToLower
                Dim tableName As String = parts(1).ToLower

                For Each dr As DataRow In dtTableInfoSchema.Rows
                    If dr("TABLE_NAME").ToString.ToLower = tableName And dr("TABLE_SCHEMA").ToString.ToLower = schemaName Then
                        Return dr("TableOrViewName").ToString
                    End If
                Next
            End If
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns a DataTable of the DisplayTypeIndex members, built by Util.EnumToDataTable.
    ''' </summary>
    Public Shared Function GetDisplayTypeDataTable() As DataTable
        Return Util.EnumToDataTable(GetType(DisplayTypeIndex))
    End Function

    ''' <summary>
    ''' Resets the target with AddNew, then copies only title, description, owner, custom-query
    ''' flag, display type and both XML fields. SqlQueryString, group, connection settings and table
    ''' name keep their AddNew values. Copying a master (AppUserId 0) makes the copy its child;
    ''' copying a child points the copy at the same master.
    ''' </summary>
    Public Sub CopyNewTo(template As PivotReportingTemplate)
        template.AddNew()
        template.Title = Me.Title
        template.Description = Me.Description
        template.AppUserId = Me.AppUserId
        template.IsCustomQuery = Me.IsCustomQuery
        template.DisplayTypeId = Me.DisplayTypeId
        template.LayoutStringXML = Me.LayoutStringXML
        template.ParameterInfoXML = Me.ParameterInfoXML
        If Me.AppUserId = 0 Then
            template.MasterTemplateId = Me.Id
        Else
            template.MasterTemplateId = Me.MasterTemplateId
        End If
    End Sub

    ''' <summary>
    ''' Children run their master's SQL: a MasterTemplateId above 0 loads the master through
    ''' MasterTemplate and returns its SqlQueryString. Otherwise this row's own query is used.
    ''' </summary>
    Public Function GetSqlQueryString() As String
        If Me.MasterTemplateId.HasValue AndAlso Me.MasterTemplateId.Value > 0 Then
            Return Me.MasterTemplate.SqlQueryString
        End If
        Return Me.SqlQueryString
    End Function

#End Region

#Region " Field Names Structure "
    ''' <summary>
    ''' Filter builder for this table. Each property records a condition on one column, with its
    ''' DbType and the operator given as the index argument (default "="). Each getter reads the
    ''' stored value back with a type default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Filter Property:  Id Integer 
        ''' </summary>
        ''' <value>Integer</value>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                ' For example, .Id("<>") = 5 records PivotReportingTemplateId <> 5;
                ' ValidateRecordUsingDatabase uses this to exclude the current row.
                SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  Title String 
        ''' </summary>
        ''' <value>String</value>
        ''' <returns>String</returns>
        ''' <remarks></remarks>
        Public Overloads Property Title(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  Description String 
        ''' </summary>
        ''' <value>String</value>
        ''' <returns>String</returns>
        ''' <remarks></remarks>
        Public Overloads Property Description(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Description", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Description", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  SqlQueryString String 
        ''' </summary>
        ''' <value>String</value>
        ''' <returns>String</returns>
        ''' <remarks></remarks>
        Public Overloads Property SqlQueryString(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SqlQueryString", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SqlQueryString", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  LayoutStringXML String 
        ''' </summary>
        ''' <value>String</value>
        ''' <returns>String</returns>
        ''' <remarks></remarks>
        Public Overloads Property LayoutStringXML(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LayoutStringXML", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "LayoutStringXML", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  ParameterInfoXML String 
        ''' </summary>
        ''' <value>String</value>
        ''' <returns>String</returns>
        ''' <remarks></remarks>
        Public Overloads Property ParameterInfoXML(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ParameterInfoXML", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ParameterInfoXML", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  IsCustomQuery Boolean 
        ''' </summary>
        ''' <value>Boolean</value>
        ''' <returns>Boolean</returns>
        ''' <remarks></remarks>
        Public Overloads Property IsCustomQuery(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsCustomQuery", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IsCustomQuery", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  AppUserId Integer 
        ''' </summary>
        ''' <value>Integer</value>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public Overloads Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AppUserId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  CreatedDateTime Date 
        ''' </summary>
        ''' <value>Date</value>
        ''' <returns>Date</returns>
        ''' <remarks></remarks>
        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  CreatedDateTime Range 
        ''' </summary>
        ''' <param name="fromDate">Datetime; The start datetime to search on.</param>
        ''' <param name="toDate">Datetime; The end datetime to search on.</param>
        ''' <remarks></remarks>
        Public Overloads Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            ' Adds a from/to range on CreatedDateTime through SetDateRange.
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter Property:  ConcurTimestamp System.Byte()
        ''' </summary>
        ''' <value>System.Byte()</value>
        ''' <returns>System.Byte()</returns>
        Public Overloads Property ConcurTimestamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimestamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Binary comparison of the row-version bytes, as used by IsTimeStampCurrent.
                SetFilter(TABLE_NAME, "ConcurTimestamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  DisplayTypeId Integer 
        ''' </summary>
        ''' <value>Integer</value>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public Overloads Property DisplayTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DisplayTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DisplayTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  MasterTemplateId Integer 
        ''' </summary>
        ''' <value>Integer</value>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public Overloads Property MasterTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "MasterTemplateId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "MasterTemplateId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  TableOrViewName String 
        ''' </summary>
        ''' <value>String</value>
        ''' <returns>String</returns>
        ''' <remarks></remarks>
        Public Overloads Property TableOrViewName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TableOrViewName", "")
            End Get
            Set(ByVal value As String)
                ' Passed as AnsiString, while most other text filters use String.
                SetFilter(TABLE_NAME, "TableOrViewName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  UseLinqDataSource Boolean 
        ''' </summary>
        ''' <value>Boolean</value>
        ''' <returns>Boolean</returns>
        ''' <remarks></remarks>
        Public Overloads Property UseLinqDataSource(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "UseLinqDataSource", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "UseLinqDataSource", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  UseCurrentConnection Boolean 
        ''' </summary>
        ''' <value>Boolean</value>
        ''' <returns>Boolean</returns>
        ''' <remarks></remarks>
        Public Overloads Property UseCurrentConnection(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "UseCurrentConnection", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "UseCurrentConnection", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Filter Property:  AlternativeConnectionString String 
        ''' </summary>
        ''' <value>String</value>
        ''' <returns>String</returns>
        ''' <remarks></remarks>
        Public Overloads Property AlternativeConnectionString(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AlternativeConnectionString", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "AlternativeConnectionString", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Filter Property:  PivotReportingTemplateGroupId Integer 
        ''' </summary>
        ''' <value>Integer</value>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public Overloads Property PivotReportingTemplateGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PivotReportingTemplateGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PivotReportingTemplateGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Property:  DeletedDate Date
        ''' </summary>
        ''' <value>Date</value>
        ''' <returns>Date</returns>
        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The table has no deleted-date column, so this filter stores nothing and reads
                ' Nothing.
                Return Nothing
            End Get
            Set(ByVal value As Date)

            End Set
        End Property
    End Class

    Partial Public Class FieldNames
        ''' <summary>
        ''' Column names that match those created in DataTableInit.
        ''' </summary>
        Public Const AlternativeConnectionString As String = "AlternativeConnectionString"
        Public Const AppUserId As String = "AppUserId"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const Description As String = "Description"
        Public Const DisplayTypeId As String = "DisplayTypeId"
        Public Const IsCustomQuery As String = "IsCustomQuery"
        Public Const LayoutStringXML As String = "LayoutStringXML"
        Public Const MasterTemplateId As String = "MasterTemplateId"
        Public Const ParameterInfoXML As String = "ParameterInfoXML"
        Public Const PivotReportingTemplateGroupId As String = "PivotReportingTemplateGroupId"
        Public Const SqlQueryString As String = "SqlQueryString"
        Public Const TableOrViewName As String = "TableOrViewName"
        Public Const UseCurrentConnection As String = "UseCurrentConnection"
        Public Const UseLinqDataSource As String = "UseLinqDataSource"
        Public Const ConcurTimestamp As String = "ConcurTimestamp"
        ''' <summary>
        ''' Not used in current release
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ToArray() As String()
            ' Lists the columns in the same order DataTableInit adds them, with the key and Title
            ' written out literally.
            Return {"PivotReportingTemplateId",
                "Title",
                Description,
                SqlQueryString,
                LayoutStringXML,
                ParameterInfoXML,
                IsCustomQuery,
                AppUserId,
                CreatedDateTime,
                ConcurTimestamp,
                DisplayTypeId,
                MasterTemplateId,
                PivotReportingTemplateGroupId,
                TableOrViewName,
                UseLinqDataSource,
                UseCurrentConnection,
                AlternativeConnectionString
            }
        End Function

    End Class

    ''' <summary>
    ''' Declares no members.
    ''' </summary>
    Public Class ExportDataSetTableNames
    End Class
#End Region

#Region " Export / Import "
    Public Function ExportTemplates(fileName As String) As IMethodResult
        Return ExportTemplates(fileName, Nothing)
    End Function

    ''' <summary>
    ''' Writes rows with no master to an XML file with inline schema, optionally limited to given
    ''' ids. A query error or a write error becomes an error result. An empty result gives Failed
    ''' with a message, and no file is written.
    ''' </summary>
    Public Function ExportTemplates(fileName As String, filterIDs As List(Of Integer)) As IMethodResult
        Dim result As DataSet = Nothing
        Try
            Dim filterString As String = String.Empty
            If filterIDs IsNot Nothing AndAlso filterIDs.Count > 0 Then
                ' The ids are Integers joined by commas, so {3, 7} gives " AND
                ' (PivotReportingTemplateId IN (3,7))". An empty or missing list adds nothing and
                ' exports all such rows.
                filterString = " AND (PivotReportingTemplateId IN (" & String.Join(",", filterIDs) & "))"
            End If

            Dim query = String.Format(SQL_EXPORT_QUERY, filterString)
            result = Data.ExecuteDataSet(SysArgs, Me.mDbTransaction, query)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

        If result Is Nothing OrElse result.Tables.Count = 0 OrElse result.Tables(0).Rows.Count = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed,
                                    "Nothing to Export, please make sure you have one ore more master templates to export.")
        End If

        Try
            result.WriteXml(fileName, XmlWriteMode.WriteSchema)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Imports master rows from the file's first table, using this instance as the working record
    ''' for each row. A row matching Title with AppUserId 0 is updated, otherwise inserted. Row
    ''' failures are collected and the loop continues. A lookup result other than Success or
    ''' NoRecord ends the import at once, after committing cached events.
    ''' </summary>
    Public Function ImportTemplates(fileName As String,
                            autoImportTemplateGroups As Boolean) As IMethodResult

        If Not File.Exists(fileName) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed,
                                    "File not found: " & fileName)
        End If

        Dim ds As New DataSet

        Try

            ReadXmlFile(ds, fileName)
        Catch ex As Exception
            Return New MethodResult("Error reading xml file", ex)
        End Try

        If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Import file contains no records, nothing to import")
        End If

        Dim result As IMethodResult
        Dim errors = New StringBuilder()
        Me.SysArgs.ObjectEvents.CacheStart()

        Dim groupTable = New PivotReportingTemplateGroup(Me.SysArgs, Me.mDbTransaction)

        For Each row As DataRow In ds.Tables(0).Rows
            Try
                'Only master templates are imported.
                Dim appUserId = RadExtensions.Nz(Of Integer)(row, "AppUserId", 0)
                If appUserId > 0 Then
                    Continue For
                End If

                result = OpenRecordByTitleAppUserId(CType(row(DISPLAY_FIELDNAME), String),
                                                       CType(row("AppUserId"), Integer))
                Select Case result.Result
                    Case IMethodResult.MethodResultStatus.Success

                    Case IMethodResult.MethodResultStatus.NoRecord
                        ' No master has this title yet, so a fresh record is started with
                        ' AppUserId 0. On Success the loaded record stays in place and is
                        ' overwritten below.
                        Me.AddNew()
                        Me.Title = CType(row(DISPLAY_FIELDNAME), String)
                        Me.AppUserId = 0
                    Case Else
                        Me.SysArgs.ObjectEvents.CacheObjectTypeCommit()
                        Return result
                End Select

                ' Missing or null values fall back to defaults. A DisplayTypeId that falls back to
                ' 0 then fails validation in SaveRecord and is reported as a row error.
                Me.Description = RadExtensions.Nz(Of String)(row, "Description", "")
                Me.SqlQueryString = RadExtensions.Nz(Of String)(row, "SqlQueryString", "")
                Me.LayoutStringXML = RadExtensions.Nz(Of String)(row, "LayoutStringXML", "")
                Me.ParameterInfoXML = RadExtensions.Nz(Of String)(row, "ParameterInfoXML", "")
                Me.IsCustomQuery = RadExtensions.Nz(Of Boolean)(row, "IsCustomQuery", False)
                Me.DisplayTypeId = RadExtensions.Nz(Of Integer)(row, "DisplayTypeId", 0)
                ' Group ids from the file are not reused directly. GetTemplateGroupId maps them
                ' through the group name, and -1 means no group.
                If row.Table.Columns.Contains("PivotReportingTemplateGroupId") Then
                    Me.PivotReportingTemplateGroupId = GetTemplateGroupId(ds,
                                                               RadExtensions.NzInt(row, "PivotReportingTemplateGroupId"),
                                                               groupTable, autoImportTemplateGroups)
                Else
                    Me.PivotReportingTemplateGroupId = -1
                End If

                ' Each row is saved on its own; a failure adds its message to errors and the next
                ' row is processed.
                result = SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errors.AppendLine(result.ErrorMessage)
                End If
            Catch ex As Exception
                errors.AppendLine("Unhanded error in import: " & ex.Message)
            End Try
        Next
        ds = Nothing

        ' Commits the object events cached since CacheStart, after every row has been handled.
        Me.SysArgs.ObjectEvents.CacheObjectTypeCommit()

        If errors.Length > 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Errors,
                                    errors.ToString())
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
    End Function

    ''' <summary>
    ''' Maps a group id from the import file to one in this database. It finds the group row in the
    ''' file's second table, looks that group up by GroupName, and returns its Id, creating it when
    ''' allowed. Returns -1 for an id of 0 or less, no second table, an id not in that table, a
    ''' missing group that may not be created, or a failed save.
    ''' </summary>
    Private Shared Function GetTemplateGroupId(dsData As DataSet,
                                               lookupTemplateGroupId As Integer,
                                               oGroup As PivotReportingTemplateGroup,
                                               createIfNotExists As Boolean) As Integer
        If lookupTemplateGroupId <= 0 OrElse dsData.Tables.Count < 2 Then Return -1

        Dim rows As DataRow()
        ' For lookup id 4 this runs Select("[PivotReportingTemplateGroupId] = 4") on the second
        ' table, and only the first match is used.
        rows = dsData.Tables(1).Select("[PivotReportingTemplateGroupId] = " & lookupTemplateGroupId.ToString)
        If rows Is Nothing OrElse rows.Length = 0 Then Return -1

        Dim row = rows.First
        rows = Nothing
        Dim methRes = oGroup.OpenRecordByGroupName(RadExtensions.NzStr(row, "GroupName"))
        Select Case methRes.Result
            Case IMethodResult.MethodResultStatus.Success
                Return oGroup.Id
            Case IMethodResult.MethodResultStatus.NoRecord
                If Not createIfNotExists Then Return -1

                With oGroup
                    .AddNew()
                    .GroupName = RadExtensions.NzStr(row, "GroupName")
                    .GroupColour = RadExtensions.NzInt(row, "GroupColour")
                    If .SaveRecord().Result = IMethodResult.MethodResultStatus.Success Then
                        Return oGroup.Id
                    End If
                End With
        End Select

        Return -1
    End Function

    ''' <summary>
    ''' Copies this master's layout into every child template and saves each one. The first failed
    ''' save's result is returned, and children saved before it keep the new layout.
    ''' </summary>
    Public Function ResetUserLayoutsForThisTemplate() As IMethodResult
        Dim children = ListAsPivotReportingTemplatesByMasterTemplateId(Me.Id)

        For Each child In children
            child.LayoutStringXML = Me.LayoutStringXML
            Dim result = child.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Builds an export DataSet named "dsView". It holds an ExportSettings table with one Version
    ''' row of 1.0 and a "dtView" table cloned from this object's columns, with structure only.
    ''' Import reads that version to choose its reader.
    ''' </summary>
    Public Function GetExportDataSet() As DataSet
        ' Create the dataset for export
        Dim dSet As New DataSet("dsView")

        ' Data Export settings table
        Dim dtExport As New DataTable("ExportSettings")
        dtExport.Columns.Add(New DataColumn("Version", GetType(Double)))
        Dim drExport As DataRow = dtExport.NewRow()
        drExport("Version") = 1.0
        dtExport.Rows.Add(drExport)
        dSet.Tables.Add(dtExport)

        ' User data table
        Dim dtData As DataTable = mDataTable.Clone()
        dtData.TableName = "dtView"
        dSet.Tables.Add(dtData)

        Return dSet
    End Function

    ''' <summary>
    ''' Opens viewId into this object, copies its row into dtView and writes the file. If the record
    ''' cannot be opened, the file is still written with an empty dtView.
    ''' </summary>
    Public Sub ExportToFile(viewId As Integer, fileName As String)
        Dim dSet As DataSet = GetExportDataSet()
        ExportToDataSet(dSet, viewId)

        ExportSaveToFile(dSet, fileName)
    End Sub

    Private Sub ExportToDataSet(dSet As DataSet, viewId As Integer)
        Dim result As IMethodResult = OpenRecord(viewId)
        If result.Result = IMethodResult.MethodResultStatus.Success Then
            ' ImportRow copies the values into the export table, so mDataRow stays attached to
            ' this object.
            dSet.Tables("dtView").ImportRow(Me.mDataRow)
        End If
    End Sub

    Private Sub ExportSaveToFile(dSet As DataSet, fileName As String)
        dSet.WriteXml(fileName, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' Reads a view export file and returns its first dtView row, or Nothing when that table is
    ''' empty. A file without a dtView table throws ArgumentException.
    ''' </summary>
    Public Function GetViewDataRowFromImportFile(fileName As String) As DataRow
        Dim dSet As New DataSet
        ReadXmlFile(dSet, fileName)

        Dim dTable = GetTableFromDataSet(dSet, "dtView")

        If dTable.Rows.Count > 0 Then
            Return dTable.Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Reads the file, then imports it under newViewName through the version switch.
    ''' </summary>
    Public Sub ImportFromFile(fileName As String, newViewName As String)
        Dim dSet As New DataSet
        ReadXmlFile(dSet, fileName)
        ImportViewFromDataSet(dSet, newViewName)
    End Sub

    ''' <summary>
    ''' DTD processing is prohibited and XmlResolver is Nothing, so loading the DataSet neither
    ''' processes DTDs nor resolves external resources.
    ''' </summary>
    Private Shared Sub ReadXmlFile(dSet As DataSet, fileName As String)
        Dim settings As New System.Xml.XmlReaderSettings With {
            .DtdProcessing = System.Xml.DtdProcessing.Prohibit,
            .XmlResolver = Nothing}
        Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(fileName, settings)
            dSet.ReadXml(reader)
        End Using
    End Sub

    ''' <summary>
    ''' Only version 1 is read; any other version throws ArgumentException. The stored 1.0 from
    ''' GetExportDataSet compares equal to Case 1. After the import, one UpdateRecord event with Id
    ''' 0 is broadcast for the whole import.
    ''' </summary>
    Public Sub ImportViewFromDataSet(dSet As DataSet, newViewName As String)
        Dim version As Double = GetVersionFromExportSettingsTable(dSet)

        Select Case version
            Case 1
                ImportFromDataSetV1(dSet, newViewName)
                Me.BroadCastEvents(IObjectEvents.zalbeRexAction.UpdateRecord, 0)
            Case Else
                Throw New ArgumentException(String.Format(
                    "Export version of {0} not recognised for import.", version))
        End Select
    End Sub

    ''' <summary>
    ''' Reads the first column of the first ExportSettings row as a Double. A missing table or an
    ''' empty one throws ArgumentException.
    ''' </summary>
    Private Function GetVersionFromExportSettingsTable(dSet As DataSet) As Double
        Dim dtExport As DataTable = GetTableFromDataSet(dSet, "ExportSettings")

        If dtExport.Rows.Count = 0 Then
            Throw New ArgumentException("Export Settings data row missing.")
        End If

        Return CType(dtExport.Rows(0)(0), Double)
    End Function

    Private Sub ImportFromDataSetV1(dSet As DataSet, newViewName As String)
        Dim dTable As DataTable = GetTableFromDataSet(dSet, "dtView")
        ' A single row with a non-empty newViewName is imported under that name. Otherwise every
        ' row keeps its own Title and newViewName is ignored. And evaluates both sides, so
        ' newViewName must not be Nothing.
        If dTable.Rows.Count = 1 And newViewName.Length > 0 Then
            ImportViewFromDataRow(dTable.Rows(0), newViewName)
        Else
            For Each dr As DataRow In dTable.Rows
                ImportViewFromDataRow(dr, dr(DISPLAY_FIELDNAME).ToString)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Finds a template with the target title and overwrites it, or starts a new one on NoRecord.
    ''' It then copies the source row in and saves without broadcasting; a failed save throws
    ''' ApplicationException with the error text.
    ''' </summary>
    Private Function ImportViewFromDataRow(drDmSource As DataRow,
                                           newViewName As String) As PivotReportingTemplate

        Dim oDM As PivotReportingTemplate = New PivotReportingTemplate(Me.SysArgs, Me.mDbTransaction)
        Dim viewName As String = CType(drDmSource(DISPLAY_FIELDNAME), String)

        With oDM
            Dim filterArgs As New FilterArguments
            ' Matching is by Title only, so an existing template with this title is overwritten
            ' whoever owns it.
            filterArgs.Title("=") = newViewName
            filterArgs.DeletedDate("=") = Constants.EmptyDateValue

            Dim result As IMethodResult = .OpenRecordByFilterArguments(filterArgs)
            If result.Result = IMethodResult.MethodResultStatus.NoRecord Then
                .AddNew()
            End If

            ' Copies every column except the key, creation time and row version, so an overwritten
            ' record keeps its own id and concurrency stamp.
            .UpdateBaseDataRow(drDmSource)
            ' Set after the copy, so the requested name replaces the source row's Title.
            .Title = newViewName

            result = .SaveRecord(False)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(String.Format("Unable to save view record. {0}.", result.ErrorMessage))
            End If
        End With

        Return oDM
    End Function

    ''' <summary>
    ''' Every source column name must exist in mDataRow; an unknown name makes the DataRow indexer
    ''' throw. Values, including DBNull, are copied as they are.
    ''' </summary>
    Private Sub UpdateBaseDataRow(dr As DataRow)
        For Each colImported As DataColumn In dr.Table.Columns
            Select Case colImported.ColumnName
                Case PRIMARY_KEY_FIELDNAME, "CreatedDateTime", "ConcurTimestamp"
                Case Else
                    Me.mDataRow(colImported.ColumnName) = dr(colImported.ColumnName)
            End Select
        Next
    End Sub

    Private Function GetTableFromDataSet(dSet As DataSet, tableName As String) As DataTable
        ' IndexOf returns -1 when the table is absent, which becomes an ArgumentException naming
        ' the table.
        Dim index As Integer = dSet.Tables.IndexOf(tableName)

        If index < 0 Then
            Throw New ArgumentException(String.Format("{0} table not found in data set.", tableName))
        Else
            Return dSet.Tables(index)
        End If
    End Function

#End Region

End Class
