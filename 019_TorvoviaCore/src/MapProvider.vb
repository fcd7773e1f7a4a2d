' Business object for one row of the [Core].[MapProvider] table, which holds a map provider's
' code, description, API key, active flag, disk cache folder, default layer and attribution text.
' Values live in a single DataRow built by DataTableInit, and every property getter and setter
' reads or writes that row by column name. SaveRecord runs ValidateRecord and then
' ValidateRecordUsingDatabase before SaveData, and it broadcasts events only after a successful
' write. The nested FilterArguments class builds the typed filters that the list, count, open and
' delete methods turn into WHERE clauses. MapProviderLayer objects are created with the same
' transaction to load the default layer, list child layers and block deletes.
Partial Public Class MapProvider
    Inherits WelteLix.BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Used as the FROM table in ListAsMapProviders and as the table key in every FilterArguments
    ''' filter, so a filter only matches columns of this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[MapProvider]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "MapProviderId"
    Public Const DISPLAY_FIELDNAME As String = "MapProviderDescription"
    ''' <summary>
    ''' The column aliases contain spaces, so callers of ListAsDataTable must read columns by these
    ''' aliases and not by database column names.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT MapProviderId, MapProviderCode AS [Map Provider Code], MapProviderDescription AS [Map Provider Description], APIKey AS [API Key], Active AS [Active], DiskCacheFolder AS [Disk Cache Folder], DefaultMapLayerId AS [Default Map Layer Id], Attribution AS [Attribution] FROM [Core].[MapProvider]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MapProviderDescription"
#End Region

#Region "Class Level Variables"

    ''' <summary>
    ''' Lets base-class code that only knows the interface create filters that expose this table's
    ''' typed properties.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

#Region "Field Names"

    Partial Public Class FieldNames
        Public Const Active As String = "Active"
        Public Const ApiKey As String = "ApiKey"
        Public Const Attribution As String = "Attribution"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DefaultMapLayerId As String = "DefaultMapLayerId"
        Public Const DiskCacheFolder As String = "DiskCacheFolder"
        Public Const MapProviderCode As String = "MapProviderCode"
        ''' <summary>
        ''' The first and third entries are literals because this nested class declares no constants
        ''' for the key and description columns.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"MapProviderId", MapProviderCode, "MapProviderDescription", ApiKey, Active, DiskCacheFolder _
               , DefaultMapLayerId, Attribution _
               , CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

    ''' <summary>
    ''' Maps a property name found by reflection to its database column, and throws
    ''' NotSupportedException for any name not listed. The ApiKey property maps to "APIKey", which
    ''' is the spelling the DataRow and the SQL use.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return PRIMARY_KEY_FIELDNAME
            Case NameOf(MapProviderCode)
                Return NameOf(MapProviderCode)
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case NameOf(ApiKey)
                Return "APIKey"
            Case NameOf(Active)
                Return NameOf(Active)
            Case NameOf(DiskCacheFolder)
                Return NameOf(DiskCacheFolder)
            Case NameOf(DefaultMapLayerId)
                Return NameOf(DefaultMapLayerId)
            Case NameOf(Attribution)
                Return NameOf(Attribution)
            Case NameOf(CreatedDateTime)
                Return NameOf(CreatedDateTime)
            Case NameOf(ConcurTimeStamp)
                Return NameOf(ConcurTimeStamp)
            Case Else
                Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
        End Select
    End Function



#End Region

    ''' <summary>
    ''' Cached default layer object, created on first use of DefaultMapLayer and reloaded whenever
    ''' DefaultMapLayerId changes.
    ''' </summary>
    Private mDefaultMapLayer As MapProviderLayer

#End Region

#Region "Public Properties"

#Region "Primary Key"
    Public Shadows Property Id As Integer
        Get
            ' The base Id is converted through ObjToInt32, so this property shadows it with an
            ' Integer type.
            Return Data.ObjToInt32(MyBase.Id)
        End Get
        Set(ByVal value As Integer)
            MyBase.Id = value
        End Set
    End Property

#End Region

#Region "String DisplayField"
    Public Shared Function ClassAsWords() As String
        Return "Map Provider"
    End Function

#End Region

    ''' <summary>
    ''' Uses the description as the human-readable identity of the record.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Return MapProviderDescription
        End Get
    End Property


    Public Property MapProviderCode() As String
        Get
            Return CType(mDataRow("MapProviderCode"), String)
        End Get
        Set(ByVal sValue As String)
            ' Every string setter trims its value, so leading or trailing spaces never reach the
            ' row and a value of only spaces becomes empty, which then fails the length checks in
            ' ValidateRecord.
            mDataRow("MapProviderCode") = Trim(sValue)
        End Set
    End Property

    Public Property MapProviderDescription() As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal sValue As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(sValue)
        End Set
    End Property

    Public Property ApiKey() As String
        Get
            Return CType(mDataRow("APIKey"), String)
        End Get
        Set(ByVal sValue As String)
            mDataRow("APIKey") = Trim(sValue)
        End Set
    End Property

    Public Property Active() As Boolean
        Get
            Return CType(mDataRow("Active"), Boolean)
        End Get
        Set(ByVal sValue As Boolean)
            mDataRow("Active") = sValue
        End Set
    End Property

    Public Property DiskCacheFolder() As String
        Get
            Return CType(mDataRow("DiskCacheFolder"), String)
        End Get
        Set(ByVal sValue As String)
            mDataRow("DiskCacheFolder") = Trim(sValue)
        End Set
    End Property

    Public Property DefaultMapLayerId() As Integer
        Get
            ' The column defaults to 0 in DataTableInit, and 0 means no default layer is chosen
            ' (see DefaultMapLayer).
            Return CType(mDataRow("DefaultMapLayerId"), Integer)
        End Get
        Set(ByVal sValue As Integer)
            mDataRow("DefaultMapLayerId") = sValue
        End Set
    End Property

    Public ReadOnly Property DefaultMapLayer As MapProviderLayer
        Get
            ' The first access builds the layer object on this record's transaction and starts it
            ' as a blank new record before the Id comparison below.
            If mDefaultMapLayer Is Nothing Then
                mDefaultMapLayer = New MapProviderLayer(SysArgs, mDbTransaction)
                mDefaultMapLayer.AddNew()
            End If

            With mDefaultMapLayer
                ' A reload happens only when the cached layer no longer matches the key. For
                ' example, with DefaultMapLayerId 7 and a cached layer whose Id is 4,
                ' OpenRecord(7) runs; if the Id is already 7, the cached object is returned as is.
                If .Id <> DefaultMapLayerId Then
                    ' A key of 0 gives a blank new layer and no database read.
                    If DefaultMapLayerId = 0 Then
                        .AddNew()
                    Else
                        Dim r As Interfaces.IMethodResult = .OpenRecord(DefaultMapLayerId)
                        If r.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next access starts over
                            ' and does not return the layer that failed to open.
                            mDefaultMapLayer = Nothing
                            Throw New SystemException(String.Format("Unable To open {0} record. {1}", .ClassNameAsWords, r.ErrorMessage))
                        End If
                    End If
                End If
            End With

            Return mDefaultMapLayer
        End Get
    End Property

    Public Property Attribution() As String
        Get
            Return CType(mDataRow("Attribution"), String)
        End Get
        Set(ByVal sValue As String)
            mDataRow("Attribution") = Trim(sValue)
        End Set
    End Property

    Public ReadOnly Property CreatedDateTime() As System.DateTime
        Get
            ' The column has no default in DataTableInit, so a record that has not been saved
            ' holds DBNull and this returns Nothing, which for DateTime is its minimum value.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    Public Property ConcurTimeStamp() As Byte()
        Get
            ' New records have no timestamp yet, so Nothing is returned until a saved row is
            ' loaded.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs a new query on every access, with no caching, for layers whose MapProviderId equals
    ''' this record's Id; a record that has not been saved queries with Id 0.
    ''' </summary>
    Public ReadOnly Property MapProviderLayers As List(Of MapProviderLayer)
        Get
            Dim c As MapProviderLayer = New MapProviderLayer(SysArgs, mDbTransaction)
            ' The deleted-date filter is set to the empty date value before the provider key is
            ' added.
            Dim f As New MapProviderLayer.FilterArguments With {.DeletedDate = Interfaces.Constants.EmptyDateValue}
            With f
                .MapProviderId = Id
            End With
            Return c.ListAsMapProviderLayers(f)
        End Get
    End Property

#End Region

#Region "User Interface"

    ''' <summary>
    ''' This is used to determine where to put menu items on the Gui application.
    ''' </summary>
    Public Overrides ReadOnly Property MenuAttribs As Interfaces.MenuAttributes
        Get
            Dim atb As New Interfaces.MenuAttributes
            ' Both the menu group and the schema are "Core", matching the [Core] schema of
            ' TABLE_NAME.
            atb.MenuGroupName = "Core"
            atb.SchemaName = "Core"
            atb.Caption = ClassNameAsWords()
            Return atb
        End Get
    End Property

    Public Overrides Function GetUIActions() As List(Of Interfaces.WelteLix.UIAction)
        Return MyBase.GetUIActions()
    End Function

    Public Overrides Sub ProcessUIAction(ByVal action As Interfaces.WelteLix.UIAction)

    End Sub

    Public Overrides Function GetUIGroupControlProperties() As List(Of Interfaces.WelteLix.ControlGroupProperties)
        Dim lstGp As List(Of Interfaces.WelteLix.ControlGroupProperties) = New List(Of Interfaces.WelteLix.ControlGroupProperties)
        Return lstGp
    End Function

    ''' <summary>
    ''' Builds, in display order, the controls of the edit screen, each seeded with the record's
    ''' current value; every PropertyName must match a property of this class.
    ''' </summary>
    Public Overrides Function GetEditUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
        Dim lstPr As List(Of Interfaces.WelteLix.ControlProperties) = New List(Of Interfaces.WelteLix.ControlProperties)
        Dim cp As Interfaces.WelteLix.ControlProperties

        'Declare screen controls with initial values that are to be passed to GUI for screen generation.

        cp = New Interfaces.WelteLix.ControlProperties With {
            .ControlGroupIndex = 0, ' <- This property sets which tab to place control in.
            .PropertyName = NameOf(MapProviderCode),
            .Caption = "Code",
            .ControlTypeName = "TextEdit",
            .IgnoreValue = String.Empty,
            .InitialValue = MapProviderCode,
            .MaxLength = 15,
            .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.AllowBlanksOrZero
        }
        lstPr.Add(cp)

        cp = New Interfaces.WelteLix.ControlProperties With {
            .ControlGroupIndex = 0, ' <- This property sets which tab to place control in.
            .PropertyName = DISPLAY_FIELDNAME,
            .Caption = "Description",
            .ControlTypeName = "TextEdit",
            .IgnoreValue = String.Empty,
            .InitialValue = MapProviderDescription,
            .MaxLength = 100,
            .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.AllowBlanksOrZero
        }
        lstPr.Add(cp)

        cp = New Interfaces.WelteLix.ControlProperties With {
            .ControlGroupIndex = 0, ' <- This property sets which tab to place control in.
            .PropertyName = NameOf(ApiKey),
            .Caption = "APIKey",
            .ControlTypeName = "TextEdit",
            .IgnoreValue = String.Empty,
            .InitialValue = ApiKey,
            .MaxLength = 50
        }
        lstPr.Add(cp)

        cp = New Interfaces.WelteLix.ControlProperties With {
            .ControlGroupIndex = 0, ' <- This property sets which tab to place control in.
            .PropertyName = NameOf(Active),
            .Caption = "Active",
            .ControlTypeName = "CheckEdit",
            .IgnoreValue = Nothing,
            .InitialValue = Active
        }
        lstPr.Add(cp)

        cp = New Interfaces.WelteLix.ControlProperties With {
            .ControlGroupIndex = 0, ' <- This property sets which tab to place control in.
            .PropertyName = NameOf(DiskCacheFolder),
            .Caption = "Disk Cache Folder",
            .ControlTypeName = "TextEdit",
            .IgnoreValue = String.Empty,
            .InitialValue = DiskCacheFolder,
            .MaxLength = 150
        }
        lstPr.Add(cp)

        cp = New Interfaces.WelteLix.ControlProperties With {
            .ControlGroupIndex = 0, ' <- This property sets which tab to place control in.
            .PropertyName = NameOf(DefaultMapLayerId),
            .Caption = "Default Map Layer",
            .ControlTypeName = "LookUpEdit",
            .IgnoreValue = 0,
            .InitialValue = DefaultMapLayerId,
            .LookUpDataObject = New MapProviderLayer(SysArgs)
        }
        lstPr.Add(cp)

        cp = New Interfaces.WelteLix.ControlProperties With {
            .ControlGroupIndex = 0, ' <- This property sets which tab to place control in.
            .PropertyName = NameOf(Attribution),
            .Caption = "Attribution",
            .ControlTypeName = "MemoEdit",
            .IgnoreValue = String.Empty,
            .InitialValue = Attribution,
            .MaxLength = 0
        }
        lstPr.Add(cp)

        ' The concurrency timestamp travels with the screen, so the value loaded with the record
        ' is the one checked by IsTimeStampCurrent when the record is saved.
        lstPr.Add(New Interfaces.WelteLix.ControlProperties(NameOf(ConcurTimeStamp), "ConcurTimeStamp", "TextEdit", Nothing, ConcurTimeStamp, True))

        Return lstPr
    End Function

    Public Overrides Sub AfterDefaultPropertyValuesSet(ByVal genUI As Interfaces.IGenericUI)
        'Do nothing.
    End Sub

    ''' <summary>
    ''' Declares the MapProviderLayer records as a dependent grid linked through this table's
    ''' primary key, the same link that DeleteRecordOK counts before allowing a delete.
    ''' </summary>
    Public Overrides Function GetUIDependants() As List(Of Interfaces.WelteLix.BusinessObjectDependant)
        Return New List(Of Interfaces.WelteLix.BusinessObjectDependant) From {
            New Interfaces.WelteLix.BusinessObjectDependant With {
                .DataObject = New MapProviderLayer(SysArgs),
                .ForeignKeyPropertyName = PRIMARY_KEY_FIELDNAME,
                .ListControlType = Interfaces.WelteLix.BusinessObjectDependant.ListControlTypeIndex.Grid
            }
        }
    End Function

    ''' <summary>
    ''' The single list criterion is the Active check box; when it is used as a filter, FetchList
    ''' hides the Active column because every row would show the same value.
    ''' </summary>
    Public Overrides Function GetFetchListUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
        Dim lstPr As List(Of Interfaces.WelteLix.ControlProperties) = New List(Of Interfaces.WelteLix.ControlProperties)
        Dim ctrlP As Interfaces.WelteLix.ControlProperties

        'Declare screen controls with initial values that are to be passed to GUI for screen generation.
        ctrlP = New Interfaces.WelteLix.ControlProperties(0, NameOf(Active), NameOf(Active), "CheckEdit", Nothing, True)
        lstPr.Add(ctrlP)

        Return lstPr
    End Function

    Public Overrides Function GetReportCriteriaUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
        Dim lstPr As List(Of Interfaces.WelteLix.ControlProperties) = New List(Of Interfaces.WelteLix.ControlProperties)
        Dim ctrlP As Interfaces.WelteLix.ControlProperties

        'Declare screen controls with initial values that are to be passed to GUI for screen generation.
        ctrlP = New Interfaces.WelteLix.ControlProperties(0, NameOf(Active), NameOf(Active), "CheckEdit", Nothing, True)
        lstPr.Add(ctrlP)

        Return lstPr
    End Function

    Public Overrides Function ClassNameAsWords() As String
        Return ClassAsWords()
    End Function

#End Region

#Region "Boiler Plate Code"

    ''' <summary>
    ''' Describes the table, value field and display field for generic lookups; the value is the
    ''' primary key and the display text is the description.
    ''' </summary>
    Public Overrides Function GetModuleTableData() As Interfaces.ModuleTableDataValues
        Dim mtv As New Interfaces.ModuleTableDataValues
        With mtv
            .Description = ClassAsWords()
            .TableName = TableName
            .ValueFieldName = PRIMARY_KEY_FIELDNAME
            .DisplayFieldName = DISPLAY_FIELDNAME
        End With
        Return mtv
    End Function

    ''' <summary>
    ''' The column names added here must match the strings used by the properties,
    ''' GetPropertysFieldName and SaveRecord, or reads and writes will fail at run time.
    ''' </summary>
    Public Overrides Sub DataTableInit()
        Dim c As DataColumn
        MyBase.DataTableInit()
        With mDataTable
            c = New DataColumn(PRIMARY_KEY_FIELDNAME, GetType(System.Int32))
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn("MapProviderCode", GetType(System.String))
            c.DefaultValue = ""
            .Columns.Add(c)

            c = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            c.DefaultValue = ""
            .Columns.Add(c)

            c = New DataColumn("APIKey", GetType(System.String))
            c.DefaultValue = ""
            .Columns.Add(c)

            c = New DataColumn("Active", GetType(System.Boolean))
            ' New records start active; SaveDataTableChanges keeps this default when a grid row's
            ' check box is untouched.
            c.DefaultValue = True
            .Columns.Add(c)

            c = New DataColumn("DiskCacheFolder", GetType(System.String))
            c.DefaultValue = ""
            .Columns.Add(c)

            c = New DataColumn("DefaultMapLayerId", GetType(System.Int32))
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn("Attribution", GetType(System.String))
            c.DefaultValue = ""
            .Columns.Add(c)

            c = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(c)

            c = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            c.DefaultValue = Nothing
            .Columns.Add(c)

        End With
        ' The row is created only after all columns exist, so it picks up every default set above.
        mDataRow = CreateDataRow()
    End Sub

    Public Overrides Sub AddNew()
        MyBase.AddNew()

    End Sub

    ''' <summary>
    ''' Opens by the code column, which ValidateRecordUsingDatabase keeps unique among saved
    ''' records.
    ''' </summary>
    Public Function OpenRecordByMapProviderCode(mapProviderCode As String) As Interfaces.IMethodResult
        Return OpenRecordByFilterArguments(New FilterArguments With {.MapProviderCode = mapProviderCode})
    End Function

    Public Overrides Sub OpenRecordByDataReaderRow(drReader As System.Data.Common.DbDataReader)
        MyBase.OpenRecordByDataReaderRow(drReader)
    End Sub

#End Region

#Region "Validation"

    ''' <summary>
    ''' Checks only values held in memory: an empty code and an empty description each add one
    ''' error, so a fully blank record returns two errors.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Interfaces.IValidateRecordResult)
        Dim errors As List(Of Interfaces.IValidateRecordResult) = New List(Of Interfaces.IValidateRecordResult)
#Region "Validate Data Row Values"
        If MapProviderCode.Length = 0 Then
            errors.Add(New ValidateRecordResult(NameOf(MapProviderCode), "Code must be specified."))
        End If

        If MapProviderDescription.Length = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

#End Region
        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows with the same code, leaving this record out through Id("&lt;&gt;"). For
    ''' example, when record 5 with code "ABC" is saved, only rows with code "ABC" and an Id other
    ''' than 5 count, so saving a record unchanged never reports itself as a duplicate.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of Interfaces.IValidateRecordResult))
        Dim dupChk As New FilterArguments
        With dupChk
            ' Clearing first ensures the count uses only the two conditions set below.
            .ClearFilterParameters()
            .MapProviderCode = MapProviderCode
            .Id("<>") = Id
        End With
        If RecordCountByFilterArguments(dupChk) > 0 Then
            errors.Add(New ValidateRecordResult(NameOf(MapProviderCode), "A record with this Code already exists. "))
        End If

        ' Reports a concurrency error when the stored timestamp no longer matches the one loaded
        ' with this record.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(NameOf(ConcurTimeStamp), ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Looks up the row by its OldId together with the timestamp held in memory, so the check
    ''' matches the row as it was when loaded.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If NameOf(ConcurTimeStamp).Length = 0 Then Return True
        Return IsTimeStampCurrent(New FilterArguments With {
                                  .Id = CInt(OldId),
                                  .ConcurTimeStamp = ConcurTimeStamp
        })
    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' Order matters: the insert or update action is chosen first, then the record is validated in
    ''' memory and against the database, and it is written only when there are no errors. SaveData
    ''' failures return UpdateError with its message, and an exception is returned as an error
    ''' result instead of being thrown.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal bBroadCastEvents As Boolean) As Interfaces.IMethodResult
        Dim mr As Interfaces.IMethodResult
        Dim val As Interfaces.IMethodResult = New MethodResult
        Dim iAction As Interfaces.IObjectEvents.zalbeRexAction

        If IsNew Then
            iAction = Interfaces.IObjectEvents.zalbeRexAction.Save_InsertNewRecord
            ' The creation time is written before validation, so it stays in the row even when
            ' validation fails and nothing is saved.
            mDataRow("CreatedDateTime") = Now()
        Else
            iAction = Interfaces.IObjectEvents.zalbeRexAction.Save_UpdateExistingRecord
        End If

        Dim errors As List(Of Interfaces.IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        Else
            Dim strError As String = String.Empty
            Try
                If Not Me.SaveData(strError) Then
                    Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.UpdateError, strError)
                End If
                ' Events are broadcast only after SaveData succeeds, so listeners never hear about
                ' a failed save.
                If bBroadCastEvents Then BroadCastEvents(iAction, Me.Id)

                val.Result = Interfaces.IMethodResult.MethodResultStatus.Success
            Catch ex As Exception
                val = New MethodResult("Error Saving " & ClassNameAsWords(), ex)
            End Try
            mr = val
        End If

        Return mr
    End Function

#End Region

#Region "Delete"

    ''' <summary>
    ''' A delete is refused with a BusinessError when any MapProviderLayer row still points at this
    ''' provider. For example, a provider with 2 layers returns a message that names both classes
    ''' and the count 2. Because sbWarning is never appended to, every other path returns plain
    ''' Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, Optional ByVal bIgnoreWarnings As Boolean = False) As Interfaces.IMethodResult
        Dim iReferences As Integer = 0
        ' The value is the primary key to test; it is converted with CInt, so a value that cannot
        ' be converted throws here.
        Dim lId As Integer = CInt(value)
        Dim sbWarning As System.Text.StringBuilder = New Text.StringBuilder
        Dim sbError As System.Text.StringBuilder = New Text.StringBuilder

        Dim c As MapProviderLayer = New MapProviderLayer(SysArgs, mDbTransaction)

        iReferences = c.RecordCountByFilterArguments(New MapProviderLayer.FilterArguments With {.MapProviderId = lId})
        If iReferences > 0 Then
            sbError.Append(String.Format("{0} currently assigned to {1} {2} record(s), cannot delete{3}", ClassNameAsWords, iReferences, c.ClassNameAsWords, vbNewLine))
        End If
        c = Nothing

        If sbError.Length > 0 Then
            Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.BusinessError, sbError.ToString)
        Else
            If bIgnoreWarnings Then
                Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
            Else
                If sbWarning.Length > 0 Then
                    Dim m As New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
                    m.WarningMessage = sbWarning.ToString
                    Return m
                Else
                    Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' No child records are removed here; the layer check in DeleteRecordOK is what stops a
    ''' provider with layers from being deleted.
    ''' </summary>
    Public Overrides Function DeleteChildren(value As Object, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
        Try
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes every record whose code matches, passing the event and warning flags to the base
    ''' delete.
    ''' </summary>
    Public Function DeleteRecordsByMapProviderCode(mapProviderCode As String, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Interfaces.IMethodResult
        Return DeleteRecordsByFilterArguments(New FilterArguments With {.MapProviderCode = mapProviderCode}, broadCastEvents, ignoreWarnings)
    End Function

#End Region

#Region "List and Fetch Data"

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported; any other value throws. A missing filter
    ''' is replaced with an empty one, which applies no conditions.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Interfaces.IFilterArguments, ByVal orderBySQL As String, ByVal hideDeletedRecords As Boolean) As Object
        If filterArgs Is Nothing Then filterArgs = CreateInstanceOfFilterArguments()
        Dim strSQL As String = String.Empty
        Dim strOrderBy As String = String.Empty
        Dim datTable As DataTable
        Select Case filterArgs.OptionalStringArgument
            Case ""

                strSQL = "SELECT [Core].[MapProvider].MapProviderId AS [ID], [Core].[MapProvider].MapProviderCode AS [Code], [Core].[MapProvider].MapProviderDescription AS [Description]" _
                    & ", [Core].[MapProvider].APIKey AS [APIKey], [Core].[MapProvider].Active AS [Active], [Core].[MapProvider].DiskCacheFolder AS [Disk Cache Folder]" _
                    & ", [Core].[MapProviderLayer].LayerDescription AS [Default Map Layer], [Core].[MapProvider].Attribution AS [Attribution], [Core].[MapProvider].ConcurTimeStamp" _
                    & " FROM [Core].[MapProvider] " _
                    & " LEFT OUTER JOIN [Core].[MapProviderLayer] ON [Core].[MapProvider].[DefaultMapLayerId] = [Core].[MapProviderLayer].[MapProviderLayerId]"

                strOrderBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        datTable = GetDataTable(filterArgs, strSQL, orderBySQL, strOrderBy)
        ' Column 0 is the ID; it is hidden but stays in the table so that SaveDataTableChanges can
        ' read it back as datRow(0).
        datTable.Columns(0).ColumnMapping = MappingType.Hidden
        If TypeOf filterArgs Is FilterArguments Then
            With CType(filterArgs, FilterArguments)
                ' Hiding columns and accepting changes happen only when the filter is this class's
                ' own FilterArguments type; other filter types get the table with every column
                ' visible.
                If CType(filterArgs, FilterArguments).FilterParameterExists(TableName, NameOf(Active)) Then
                    datTable.Columns(NameOf(Active)).ColumnMapping = MappingType.Hidden
                End If
                datTable.Columns("ConcurTimeStamp").ColumnMapping = MappingType.Hidden
                ' Accepting changes here means the table starts with no pending row changes.
                datTable.AcceptChanges()
            End With
        End If

        Return datTable
    End Function

    ''' <summary>
    ''' Writes grid rows back one record at a time, and only for a table named "dat" plus this
    ''' object's type name, for example "datMapProvider". Errors from each row are collected, and
    ''' the loop continues with the next row, so rows saved before a failing row remain saved by
    ''' this method.
    ''' </summary>
    Public Overrides Function SaveDataTableChanges(datTable As DataTable, broadCastEvents As Boolean, ByRef errMsg As String) As Boolean
        Dim sbErrors As New Text.StringBuilder
        ' A single object is reused for every row; OpenRecord or AddNew resets it before each row
        ' is copied in.
        Dim t As New MapProvider(SysArgs, mDbTransaction)
        If datTable.TableName = $"dat{Me.GetType.Name}" Then
            For Each datRow As DataRow In datTable.Rows
                Dim dataRowId As Integer = datRow(0)
                ' A row whose ID cannot be opened, such as a new grid row, is inserted as a new
                ' record.
                If t.OpenRecord(dataRowId).Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                    t.AddNew()
                End If
                t.MapProviderCode = datRow("Code").ToString()
                t.MapProviderDescription = datRow("Description").ToString()
                t.ApiKey = datRow("APIKey").ToString()
                ' An untouched check box in a new grid row is DBNull; the record then keeps its
                ' default of active.
                If Not IsDBNull(datRow("Active")) Then t.Active = CBool(datRow("Active"))
                ' The Default Map Layer column holds a layer description, not a key, so
                ' DefaultMapLayerId is not written back from the grid. The timestamp is also not
                ' copied, so the concurrency check uses the value loaded by OpenRecord.
                t.DiskCacheFolder = datRow("Disk Cache Folder").ToString()
                t.Attribution = datRow("Attribution").ToString()
                Dim r As Interfaces.IMethodResult = t.SaveRecord(broadCastEvents)
                If r.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                    sbErrors.AppendLine(r.ErrorMessage)
                End If
            Next
        Else
            errMsg = $"DataTable Name [{datTable.TableName}] is not supported"
            Return False
        End If
        t = Nothing
        If sbErrors.Length > 0 Then
            errMsg = sbErrors.ToString
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' With no filter, returns every provider ordered by description.
    ''' </summary>
    Public Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported. The filter becomes the WHERE clause, and
    ''' the command is disposed once the table has been read.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Interfaces.IFilterArguments) As DataTable
        Dim strSQL As String
        Dim strOrderBy As String
        Dim strGroupBy As String
        Dim strWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQL = LIST_SQL
                strOrderBy = LIST_SQL_ORDER_BY
                strGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = CreateWhereFromArrayList(filterArgs)
        Using cmd As System.Data.Common.DbCommand = CreateCommand(SysArgs, mDbTransaction, filterArgs, strSQL, strWhere, strOrderBy, strGroupBy)
            Return Data.ExecuteDataTable(SysArgs, mDbTransaction, cmd)
        End Using
    End Function

    ''' <summary>
    ''' Starts with a fresh filter that has no conditions, so every provider is returned.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(CreateInstanceOfFilterArguments)
    End Function
    ''' <summary>
    ''' Retrieves a subset of columns and returns a DataTable. Returns DISPLAY and VALUE MEMBER For combo Populations.
    ''' </summary>
    ''' <returns>Data table with defined column values.</returns>
    ''' <remarks>
    ''' Set filter to defining values prior to calling this function. Also set the filterArgs.OptionalStringArgument to the 
    ''' type of FetchList to call. Be sure to re-set this value after calling this function to prevent unexpected results
    ''' in other FetchList calls.
    ''' </remarks>
    Public Overrides Function FetchListForComboControl(filterArgs As Interfaces.IFilterArguments) As DataTable
        Dim strSQL As String = String.Empty
        Dim strOrderBy As String
        Dim strGroupBy As String
        Dim strWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = String.Empty
                strOrderBy = String.Empty
                ' Returns only ID and Code, sorted by code, so the combo shows codes while the ID
                ' is used as the key.
                strSQL = "SELECT  [Core].[MapProvider].MapProviderId As [ID], [Core].[MapProvider].MapProviderCode AS [Code] FROM [Core].[MapProvider]"
                strOrderBy = " ORDER BY [Core].[MapProvider].MapProviderCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSQL, strWhere, strOrderBy, strGroupBy)
    End Function

#Region "Generic List/Fetch Business Object Code"

    Public Function ListAsMapProviders() As List(Of MapProvider)
        Return ListAsMapProviders(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds one loaded MapProvider per matching row on this object's transaction. No ORDER BY is
    ''' added, so the list comes back in the order the database returns.
    ''' </summary>
    Public Function ListAsMapProviders(ByVal filterArgs As Interfaces.IFilterArguments) As List(Of MapProvider)
        Dim lst As List(Of MapProvider) = New List(Of MapProvider)
        Dim c As MapProvider
        Dim strSQL As New Text.StringBuilder
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Dim cmd As System.Data.Common.DbCommand = FilterArgsToDbCommand(SysArgs, $"SELECT * FROM {TABLE_NAME}{strWhere}", filterArgs)
        Try
            Using drReader As System.Data.Common.DbDataReader = Data.ExecuteReader(SysArgs, mDbTransaction, cmd)
                While drReader.Read
                    c = New MapProvider(SysArgs, mDbTransaction)
                    c.OpenRecordByDataReaderRow(drReader)
                    lst.Add(c)
                End While
            End Using
            Return lst
        Catch ex As Exception
            Throw ex
        Finally
            ' The command is disposed in Finally, so it is released whether the read succeeds or
            ' throws.
            cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Each ByDefaultMapLayerId helper below wraps one filter on DefaultMapLayerId and returns a
    ''' different shape: grid table, list table, objects or a count.
    ''' </summary>
    Public Function FetchListByDefaultMapLayerId(value As Integer) As DataTable
        Return FetchList(New FilterArguments With {.DefaultMapLayerId = value}, False)
    End Function

    Public Function ListAsDataTableByDefaultMapLayerId(value As Integer) As DataTable
        Return ListAsDataTable(New FilterArguments With {.DefaultMapLayerId = value})
    End Function

    Public Function ListAsMapProvidersByDefaultMapLayerId(value As Integer) As List(Of MapProvider)
        Return ListAsMapProviders(New FilterArguments With {.DefaultMapLayerId = value})
    End Function

#End Region

#Region "Any Field Text Event Code Block"

    ''' <summary>
    ''' Filters the combo list by the active flag; for example, passing True lists only active
    ''' providers.
    ''' </summary>
    Public Function FetchListForComboControlByActive(active As Boolean) As DataTable
        Return FetchListForComboControl(New FilterArguments With {.Active = active})
    End Function

#End Region

#Region "Any Field Relationship Counter"

    ''' <summary>
    ''' Counts providers that use the given layer as their default.
    ''' </summary>
    Public Function RecordCountByDefaultMapLayerId(defaultMapLayerId As Integer) As Integer
        Return RecordCountByFilterArguments(New FilterArguments With {.DefaultMapLayerId = defaultMapLayerId})
    End Function

#End Region

#End Region

#Region "Boiler Plate Code"
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return PRIMARY_KEY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty name; the DeletedDate filter property below also stores nothing.
    ''' </summary>
    Public Overrides ReadOnly Property DeletedDateFieldName() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property TimeStampFieldName() As String
        Get
            ' Uses the same column name as the timestamp checks in ValidateRecordUsingDatabase and
            ' IsTimeStampCurrent.
            Return NameOf(ConcurTimeStamp)
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayFieldNames() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides Function ObjectType() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' The optional transaction is passed to the base constructor; the child objects this class
    ''' creates receive mDbTransaction, so they share it.
    ''' </summary>
    Public Sub New(sysArgs As Interfaces.ISystemArguments, Optional ByRef dbTrans As System.Data.Common.DbTransaction = Nothing)
        MyBase.New(sysArgs, dbTrans)
    End Sub

    Public Overrides Sub NewCommon(dbTrans As System.Data.Common.DbTransaction)
        MyBase.NewCommon(dbTrans)
    End Sub

#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Typed filter over this table. Each property stores one condition keyed by table and column,
    ''' with "=" as the default operator, for example Id("&lt;&gt;") = 5 in the duplicate check.
    ''' Getters return 0, "", False or Nothing when no condition is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Primary Key"

    Public Shadows Property Id(Optional arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
        End Get
        Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, DbType.Int32, value, arithOperator)
        End Set
    End Property

#End Region

        Public Property MapProviderCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, NameOf(MapProviderCode), "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, NameOf(MapProviderCode), DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property MapProviderDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property ApiKey(Optional arithOperator As String = "=") As String
            Get
                ' Uses the "APIKey" spelling, matching the DataRow column and the SQL.
                Return GetFilterValue(Of String)(TABLE_NAME, "APIKey", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "APIKey", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property Active(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, NameOf(Active), False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, NameOf(Active), DbType.Boolean, Value, arithOperator)
            End Set
        End Property


        Public Property DiskCacheFolder(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, NameOf(DiskCacheFolder), "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, NameOf(DiskCacheFolder), DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property DefaultMapLayerId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, NameOf(DefaultMapLayerId), 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, NameOf(DefaultMapLayerId), DbType.Int32, Value, arithOperator)
            End Set
        End Property


        Public Property Attribution(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, NameOf(Attribution), "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, NameOf(Attribution), DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, NameOf(CreatedDateTime), Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, NameOf(CreatedDateTime), DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of a range on the creation time in one call, instead of two
        ''' single-operator conditions.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, NameOf(CreatedDateTime), fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, NameOf(ConcurTimeStamp), Nothing)
            End Get
            Set(ByVal Value As Byte())
                ' Filters on a binary value; IsTimeStampCurrent pairs this with Id to find the
                ' unchanged row.
                SetFilter(TABLE_NAME, NameOf(ConcurTimeStamp), DbType.Binary, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The getter always returns Nothing and the setter stores nothing, so no deleted-date
        ''' condition is ever added through this property.
        ''' </summary>
        Public Shadows Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return Nothing
            End Get
            Set(ByVal Value As Date)
            End Set
        End Property

    End Class

#End Region


End Class
