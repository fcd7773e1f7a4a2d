' Defines the business object for the [Core].[MapLayerType] table. Each instance keeps its fields
' in one DataRow (mDataRow), which DataTableInit builds, and the typed properties read and write
' that row. The nested FilterArguments class records column conditions, which base-class helpers
' turn into WHERE clauses and parameters for counts, opens, deletes and lists. SaveRecord stamps
' new rows, runs ValidateRecord and then ValidateRecordUsingDatabase, and calls SaveData only when
' both produce no errors. DeleteRecordOK blocks deletion while MapProviderLayer rows point at the
' key. FetchList, FetchListForComboControl, ListAsDataTable and ListAsMapLayerTypes each return
' the table in a different shape for grids, combos or code.
Imports Torvovia.Interfaces.WelteLix
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Dapper.Contrib.Extensions
Imports System.Text
Imports System.Data.Common

Imports Torvovia.Interfaces.WelteLix.ControlProperties
Imports System.ComponentModel.DataAnnotations.Schema
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports Torvovia.Core.WelteLix

Partial Public Class MapLayerType
    Inherits WelteLix.BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' TABLE_NAME serves as the FROM target in ListAsMapLayerTypes and as the table key in every
    ''' FilterArguments SetFilter and GetFilterValue call, so each filter is qualified with the
    ''' bracketed schema and table name.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[MapLayerType]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "MapLayerTypeId"
    Public Const DISPLAY_FIELDNAME As String = "MapLayerTypeDescription"
    ''' <summary>
    ''' The description column is aliased with spaces, so ListAsDataTable results expose "Map Layer
    ''' Type Description" as the column name. The ORDER BY text is kept in a separate constant so
    ''' that the WHERE clause built from filters can be placed between the SELECT and the ORDER BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT MapLayerTypeId, MapLayerTypeDescription AS [Map Layer Type Description] FROM [Core].[MapLayerType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MapLayerTypeDescription"
#End Region


#Region " Class Level Methods & Properties"

    ''' <summary>
    ''' Create a new instance of the FilterArguments for this class.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Returns the nested subclass so callers holding only IFilterArguments, such as FetchList
        ' when it receives Nothing, get setters bound to this table's columns.
        Return New MapLayerType.FilterArguments()
    End Function

    ''' <summary>
    ''' Return the PropertyName (Note: You could call this the Fetch_list Column Name) from a MemberInfo.
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

        ' Maps a property's member name to the column name used in filter expressions. "ID" maps
        ' to the primary key column, and the other accepted names map to columns with the same
        ' name.
        Select Case m.Name
            Case "ID"
                Return PRIMARY_KEY_FIELDNAME

            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME

            Case "DeletedDate"
                Return "DeletedDate"

            Case "CreatedDateTime"
                Return "CreatedDateTime"

            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"

            Case Else
                ' Any other member raises NotSupportedException naming that member, so a filter on
                ' an unmapped property fails at once instead of producing SQL with an unknown
                ' column.
                Throw New NotSupportedException($"Using the property '{ m.Name}' in filter expressions is not supported.")
        End Select
    End Function

#End Region


#Region " Properties"

    ''' <summary>
    ''' The Primary Key Field which is auto incremented.
    ''' </summary>
    Public Overloads Property Id As Integer
        Get
            ' Converts the base class's Id to Integer through Data.ObjToInt32. The setter writes
            ' straight to MyBase.Id, so both views share one stored value.
            Return Data.ObjToInt32(MyBase.Id)
        End Get
        Set(Value As Integer)
            MyBase.Id = Value
        End Set
    End Property

    ''' <summary>
    ''' *REQUIRED* Return the WordsName of this class.
    ''' </summary>
    ''' <remarks>i.e. Inventory_Item returns Inventory Item.</remarks>
    Public Overloads Shared Function ClassAsWords() As String
        Return "Map Layer Type"
    End Function

    ''' <summary>
    ''' UniqueDescription.  Override in Main for Business Objects.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' Reuses the description, which ValidateRecordUsingDatabase keeps unique across rows,
            ' including deleted ones.
            Return Me.MapLayerTypeDescription()
        End Get
    End Property

    ''' <summary>
    ''' Description.
    ''' </summary>
    <StringLength(50)>
    Public Overloads Property MapLayerTypeDescription() As String
        Get
            ' The column default of "" set in DataTableInit means a freshly created row reads back
            ' as an empty string.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(sValue As String)
            ' The value is trimmed on write, so " Roads " is stored as "Roads". A value of only
            ' spaces, or Nothing, becomes "" and then fails the length check in ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(sValue)
        End Set
    End Property

    ''' <summary>
    ''' DeletedDate.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Overloads Property DeletedDate As Date
        Get
            ' DataTableInit gives this column the default EmptyDateValue, so a new row holds a
            ' date that CDate can convert.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As Date)
            ' A Date of Nothing (DateTime.MinValue) is replaced by EmptyDateValue, so "not
            ' deleted" has only one stored form. RecordIsDeleted is then derived from that
            ' comparison, which keeps the flag and the column in step.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' CreatedDateTime.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' This column has no default, so a new row holds DBNull until SaveRecord writes Now
            ' into it. Until then the getter returns Nothing, which is DateTime.MinValue for Date.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' ConcurTimeStamp (Used for Concurrency Checking).
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property ConcurTimeStamp As Byte()
        Get
            ' DBNull is mapped to Nothing. IsTimeStampCurrent sends this value as a filter to the
            ' base concurrency check.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region " Child Objects "

    ''' <summary>
    ''' Return MapProviderLayer list of child objects.
    ''' </summary>
    Public ReadOnly Property MapProviderLayers() As List(Of MapProviderLayer)
        Get
            ' The list is built anew on every read. A new MapProviderLayer is created with this
            ' object's SysArgs and transaction, so the query runs inside the same transaction. It
            ' is limited to non-deleted children whose MapLayerTypeId equals this Id, and each
            ' access queries the database again.
            Dim obj As New MapProviderLayer(SysArgs, mDbTransaction)
            Dim args As New MapProviderLayer.FilterArguments With {
                    .DeletedDate = Constants.EmptyDateValue
            }
            args.MapLayerTypeId = Me.Id
            Return obj.ListAsMapProviderLayers(args)
        End Get
    End Property

#End Region

#Region " User Interface Framework "

    ''' <summary>
    ''' I want this Business Object to show up in the main UI menu.
    ''' </summary>
    Public Overrides ReadOnly Property MenuAttribs As MenuAttributes
        Get
            ' Places the entry in the "Core" menu group, with a caption taken from
            ' ClassNameAsWords.
            Return New MenuAttributes With {
                    .MenuGroupName = "Core",
                    .SchemaName = "Core",
                    .Caption = Me.ClassNameAsWords()
            }
        End Get
    End Property

    ''' <summary>
    ''' Override to add special UIActions.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetUIActions() As List(Of UIAction)
        ' No extra actions are added; the base list is returned unchanged.
        Return MyBase.GetUIActions()
    End Function

    ''' <summary>
    ''' Override to process the Special Action passed in.
    ''' </summary>
    ''' <param name="action"></param>
    Public Overrides Sub ProcessUIAction(action As UIAction)
    End Sub

    ''' <summary>
    ''' Return Full List of Control Groups (Tabs) with their Names and Help Text for GUI Screen.
    ''' </summary>
    Public Overrides Function GetUIGroupControlProperties() As List(Of ControlGroupProperties)
        ' No tab groups are defined; the edit controls in GetEditUISchema all use
        ' ControlGroupIndex 0.
        Return New List(Of ControlGroupProperties)
    End Function

    ''' <summary>
    ''' Return the Control Properties for every UI Control Property used for Edit items,
    ''' including initial starting values to use.
    ''' </summary>
    Public Overrides Function GetEditUISchema() As List(Of ControlProperties)
        ' Builds the edit form schema: a required description text box seeded with the current
        ' value, followed by a ConcurTimeStamp control whose value is the timestamp held in this
        ' object.
        Dim lst As New List(Of ControlProperties)
        Dim cp As ControlProperties

        ' MaxLength 50 matches the StringLength(50) attribute on MapLayerTypeDescription. Required
        ' validation mirrors the empty check in ValidateRecord.
        cp = New ControlProperties With {
            .ControlGroupIndex = 0,
            .PropertyName = DISPLAY_FIELDNAME,
            .Caption = "Description",
            .ControlTypeName = "TextEdit",
            .IgnoreValue = String.Empty,
            .InitialValue = MapLayerTypeDescription,
            .MaxLength = 50,
            .ValidationMethod = ValidationMethodIndex.Required
        }
        lst.Add(cp)

        lst.Add(New ControlProperties("ConcurTimeStamp", "ConcurTimeStamp", "TextEdit", Nothing, ConcurTimeStamp, True))

        Return lst
    End Function

    ''' <summary>
    ''' This function is called from the Factory BEFORE the Edit Form is Shown, good opportunity
    ''' to Set any Defaults for Users before they see the form.
    ''' </summary>
    Public Overrides Sub AfterDefaultPropertyValuesSet(genUI As IGenericUI)
    End Sub

    ''' <summary>
    ''' Return list of Business Object Dependant classes.
    ''' </summary>
    Public Overrides Function GetUIDependants() As List(Of BusinessObjectDependant)
        ' No dependants are listed here; MapProviderLayer references are handled by the
        ' restriction in DeleteRecordOK.
        Dim lst As New List(Of BusinessObjectDependant)

        Return lst
    End Function

    ''' <summary>
    ''' Return the Control Properties for every UI Control Property used for FetchListCriteria.
    ''' </summary>
    Public Overrides Function GetFetchListUISchema() As List(Of ControlProperties)
        ' No criteria controls are defined for the fetch list.
        Return New List(Of ControlProperties)
    End Function

    ''' <summary>
    ''' return the Control Properties for every UI Control Property used for ReportCriteria.
    ''' </summary>
    Public Overrides Function GetReportCriteriaUISchema() As List(Of ControlProperties)
        ' No criteria controls are defined for reports.
        Return New List(Of ControlProperties)
    End Function

#End Region

#Region " Auto Code Generator StoredProcedures / SQL "

    ''' <summary>
    ''' *REQUIRED* Return the Words Classname of this object.
    ''' </summary>
    ''' <remarks>i.e. Inventory_Item returns Inventory Item.</remarks>
    Public Overrides Function ClassNameAsWords() As String
        ' Returns the same text as the shared ClassAsWords; both appear in menus, module-table
        ' data and error messages.
        Return "Map Layer Type"
    End Function

    ''' <summary>
    ''' Return what this ModuleTable represents if Zero and this is Not a Module Table.
    ''' </summary>
    Public Overrides Function GetModuleTableData() As ModuleTableDataValues
        ' TableName resolves to TABLE_NAME through the overridden property, and the value and
        ' display fields are the key and description constants.
        Return New ModuleTableDataValues() With {
            .Description = Me.ClassAsWords,
            .TableName = TableName,
            .ValueFieldName = PRIMARY_KEY_FIELDNAME,
            .DisplayFieldName = DISPLAY_FIELDNAME}
    End Function

    ''' <summary>
    ''' Initialize DataTable for Properties.
    ''' </summary>
    Public Overrides Sub DataTableInit()
        ' The base columns are added first, then the five columns of this table. The defaults are
        ' 0 for the key, "" for the description and EmptyDateValue for DeletedDate.
        ' CreatedDateTime has no default.
        Dim dcl As DataColumn

        MyBase.DataTableInit()

        With mDataTable
            dcl = New DataColumn(PRIMARY_KEY_FIELDNAME, GetType(Integer)) With {
                .DefaultValue = 0
            }
            .Columns.Add(dcl)
            dcl = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {
                .DefaultValue = ""
            }
            .Columns.Add(dcl)
            dcl = New DataColumn("DeletedDate", GetType(Date)) With {
                .DefaultValue = Constants.EmptyDateValue
            }
            .Columns.Add(dcl)
            dcl = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(dcl)
            dcl = New DataColumn("ConcurTimeStamp", GetType(Byte())) With {
                .DefaultValue = Nothing
            }
            .Columns.Add(dcl)

        End With
        ' The row is created only after every column has been added. A row created earlier would
        ' lack these columns, and the property accessors index mDataRow by column name.
        mDataRow = CreateDataRow()
    End Sub

    ''' <summary>
    ''' AddNew Record.
    ''' </summary>
    Public Overrides Sub AddNew()
        ' Leaves all new-record setup to the base class. The defaults come from the columns set up
        ' in DataTableInit.
        MyBase.AddNew()
    End Sub

    ''' <summary>
    ''' Open Record by Description.
    ''' </summary>
    Public Overloads Function OpenRecordByMapLayerTypeDescription(mapLayerTypeDescription As String) As IMethodResult
        ' Builds an equality filter on the description using the property's default "=" operator
        ' and opens the matching record through the base class.
        Return OpenRecordByFilterArguments(New MapLayerType.FilterArguments With {
                                          .MapLayerTypeDescription = mapLayerTypeDescription
                                          })
    End Function

    ''' <summary>
    ''' Open Record by Supplied DataReader Row.
    ''' </summary>
    Public Overrides Sub OpenRecordByDataReaderRow(ByVal drReader As DbDataReader)
        ' The base class reads the reader row; this table needs no extra field handling.
        MyBase.OpenRecordByDataReaderRow(drReader)

    End Sub

    ''' <summary>
    ''' Validate Entire Record and Return Exceptions.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim lstErrors As New List(Of IValidateRecordResult)

        ' The setter has already trimmed the value, so a description of only spaces has length 0
        ' and produces this error.
        If MapLayerTypeDescription.Length = 0 Then lstErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return lstErrors
    End Function

    ''' <summary>
    ''' Validate Record Against Database, as done in the BusinessLayer.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Counts rows with the same description but a different key. For example, when editing
        ' record 7 named "Roads", the filter is description = 'Roads' AND Id <> 7, so an existing
        ' record 3 named "Roads" gives a count of 1 and an error. A new record has Id 0, so every
        ' existing row is compared. No DeletedDate filter is set, so deleted rows also conflict,
        ' which is why the message mentions them.
        Dim args As New MapLayerType.FilterArguments()
        With args
            .ClearFilterParameters()
            .MapLayerTypeDescription = Me.MapLayerTypeDescription()
            .Id("<>") = Me.Id

            If RecordCountByFilterArguments(args) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  " &
                                                            "Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

            'Check to make sure TimeStamp Matches (Record has not been modified since).
            If IsTimeStampCurrent() = False Then
                errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds a filter on OldId plus the timestamp this object holds and passes it to the base
    ''' overload, which makes the concurrency decision.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim args As New FilterArguments()
        args.Id("=") = CInt(Me.OldId)

        args.ConcurTimeStamp = Me.ConcurTimeStamp()

        Return Me.IsTimeStampCurrent(args)
    End Function

    ''' <summary>
    ''' Save Existing Record.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal bBroadCastEvents As Boolean) As IMethodResult
        ' Save order: choose the broadcast action and stamp CreatedDateTime, validate in memory,
        ' then validate against the database, then SaveData, then optionally broadcast events.
        Dim result As IMethodResult = New MethodResult()

        Dim eSave As IObjectEvents.zalbeRexAction
        If Me.IsNew = True Then
            eSave = IObjectEvents.zalbeRexAction.SOFTACTION_ADDED
            ' The creation time is written before validation, so a new record that fails
            ' validation still keeps this stamp in its row.
            mDataRow("CreatedDateTime") = Now()
        Else
            eSave = IObjectEvents.zalbeRexAction.SOFTACTION_EDITED
        End If

        ' Errors from the database checks are appended to the in-memory list. Any error returns a
        ' MethodResult carrying the whole list, and nothing is written.
        Dim lstErrors = ValidateRecord()
        ValidateRecordUsingDatabase(lstErrors)
        If lstErrors.Count > 0 Then
            Return New MethodResult(lstErrors)
        Else
            Dim sErrMsg As String = String.Empty
            Try

                ' If SaveData returns False, its error message becomes a Failed result and no
                ' events are broadcast.
                If SaveData(sErrMsg) = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Failed, sErrMsg)
                End If

                ' Events go out only after SaveData succeeds, using the ADDED or EDITED action
                ' chosen at the start of the method.
                If bBroadCastEvents = True Then BroadCastEvents(eSave, Id)

                result.Result = IMethodResult.MethodResultStatus.Successful            'Signal everything worked!
            Catch ex As Exception
                ' An exception from SaveData or BroadCastEvents is returned as a failed result
                ' wrapping the exception instead of propagating to the caller.
                result = New MethodResult($"Error Saving {ClassNameAsWords()}", ex)
            End Try
            Return result
        End If
    End Function

    ''' <summary>
    ''' OK to Delete This Record?.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, Optional ByVal bIgnoreWarnings As Boolean = False) As IMethodResult
        ' The key arrives as Object and is converted with CInt, so a value that cannot be
        ' converted throws before any query runs.
        Dim iRec As Integer = 0
        Dim iID As Integer = CInt(value)
        Dim sbWarning As New StringBuilder
        Dim sbProblems As New StringBuilder

        'Check if Map Provider Layers
        Dim objRec As New MapProviderLayer(SysArgs, mDbTransaction)
        ' Counts MapProviderLayer rows whose MapLayerTypeId matches the key, with no DeletedDate
        ' filter, so deleted layers also block deletion. With 3 such rows the message reads "Map
        ' Layer Type currently assigned to 3 ... record(s), cannot delete".
        With objRec
            Dim args As New MapProviderLayer.FilterArguments
            args.MapLayerTypeId = iID
            iRec = .RecordCountByFilterArguments(args)
            If iRec > 0 Then
                sbProblems.Append($"{ClassNameAsWords()} currently assigned to {iRec} {.ClassNameAsWords()} record(s), cannot delete{vbCrLf}")
            End If
        End With
        objRec = Nothing

        'Any problems, then return into and do not perform delete!
        If sbProblems.Length > 0 Then
            ' DeleteRestricted is checked first, so it is returned even when bIgnoreWarnings is
            ' True.
            Return New MethodResult(IMethodResult.MethodResultStatus.DeleteRestricted, sbProblems.ToString)
        ElseIf bIgnoreWarnings = True Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf sbWarning.Length > 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful) With {
                    .WarningMessage = sbWarning.ToString}
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
    End Function

    ''' <summary>
    ''' Delete Child objects.
    ''' </summary>
    Public Overrides Function DeleteChildren(value As Object, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean

        Try
            ' No child rows are removed here. References from MapProviderLayer instead stop the
            ' delete in DeleteRecordOK.
            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Overloads Function DeleteRecordsByMapLayerTypeDescription(mapLayerTypeDescription As String, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Deletes every record matching the description equality filter through the base class,
        ' forwarding the broadcast and ignore-warnings flags.
        Return DeleteRecordsByFilterArguments(New MapLayerType.FilterArguments With {
                                     .MapLayerTypeDescription = mapLayerTypeDescription
                                     }, broadCastEvents, ignoreWarnings)
    End Function

    ''' <summary>
    ''' List Fetch_List.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <param name="orderBySQL"></param>
    ''' <param name="hideDeletedRecords"></param>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String, ByVal hideDeletedRecords As Boolean) As Object
        'Check for No Filter Args passed in, then create a default blank one.
        If filterArgs Is Nothing Then filterArgs = CreateInstanceOfFilterArguments()

        Dim sSQL As String = String.Empty
        Dim sWhereExtra As String = String.Empty
        Dim dt As DataTable

        ' Only an empty OptionalStringArgument is recognised; any other value throws a
        ' SystemException before any SQL is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The aliases matter: column 0 is the key that gets hidden later, and the "Deleted
                ' Date" and ConcurTimeStamp names must match the lookups that hide them.
                sSQL = "SELECT [Core].[MapLayerType].MapLayerTypeId AS [ID], [Core].[MapLayerType].MapLayerTypeDescription AS [Description]" &
                                        ", [Core].[MapLayerType].DeletedDate AS [Deleted Date], [Core].[MapLayerType].ConcurTimeStamp " &
                                        "FROM [Core].[MapLayerType] "
                sWhereExtra = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        If hideDeletedRecords Then
            ' Adds the not-deleted filter to the caller's own arguments object, so that filter
            ' stays on the object after this call returns.
            CType(filterArgs, MapLayerType.FilterArguments).DeletedDate = Constants.EmptyDateValue
        End If


        ' The base GetDataTable combines the SELECT text, the WHERE clause built from filterArgs,
        ' the caller's orderBySQL and sWhereExtra.
        dt = GetDataTable(filterArgs, sSQL, orderBySQL, sWhereExtra)

        'Hide some columns
        dt.Columns(0).ColumnMapping = System.Data.MappingType.Hidden
        ' Hidden columns remain in the table for saving but are not shown. The deleted date is
        ' hidden only when deleted rows are excluded, since every remaining value would then be
        ' the empty date.
        If TypeOf (filterArgs) Is MapLayerType.FilterArguments Then
            With CType(filterArgs, MapLayerType.FilterArguments)
                If hideDeletedRecords Then dt.Columns("Deleted Date").ColumnMapping = System.Data.MappingType.Hidden
                dt.Columns("ConcurTimeStamp").ColumnMapping = System.Data.MappingType.Hidden
                ' Marks every row as Unchanged, so later edits made through a grid are the only
                ' changes the DataTable tracks.
                dt.AcceptChanges()
            End With
        End If
        Return dt

    End Function

    ''' <summary>
    ''' Save changes made to the passed in DataTable
    ''' </summary>
    ''' <param name="datTable"></param>
    Public Overrides Function SaveDataTableChanges(ByVal datTable As DataTable, broadCastEvents As Boolean, ByRef errMsg As String) As Boolean
        ' Accepts only a table named "dat" plus the runtime type name, such as "datMapLayerType".
        ' Column 0 of each row is read as the key and column 1 as the description, and one worker
        ' object is reused for every row.
        Dim sbErrMsg As New StringBuilder
        Dim result As IMethodResult

        Dim myObj As MapLayerType = New MapLayerType(SysArgs, mDbTransaction)

        If datTable.TableName = $"dat{Me.GetType().Name}" Then
            For Each row As DataRow In datTable.Rows
                Dim pkId As Integer = CType(row.Item(0), Integer)
                ' When the key cannot be opened, for example 0 or a missing id, the row is added
                ' as a new record instead of one using that key.
                If myObj.OpenRecord(pkId).Result <> IMethodResult.MethodResultStatus.Successful Then
                    myObj.AddNew()
                End If
                myObj.MapLayerTypeDescription = row.Item(1).ToString()

                ' Each row is saved separately and the loop continues after a failure. Rows saved
                ' before a failing row stay saved as far as this method is concerned.
                result = myObj.SaveRecord(broadCastEvents)

                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    ' Error messages are joined one per line, and the joined text is returned
                    ' through errMsg with a result of False.
                    sbErrMsg.AppendLine(result.ErrorMessage)
                End If

            Next
        Else
            'Dont know how to process this datTable
            errMsg = $"DataTable Name [{datTable.TableName}] is not supported"
            Return False
        End If

        myObj = Nothing
        If sbErrMsg.Length > 0 Then
            errMsg = sbErrMsg.ToString
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns MapLayerType objects.
    ''' </summary>
    Public Function ListAsDataTable() As DataTable
        ' Uses an empty filter, so every row is returned, deleted ones included.
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns MapLayerType objects [filterArgs].
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String
        Dim sOrderBy As String
        Dim sWhereExtra As String
        Dim sWhere As String

        ' The same OptionalStringArgument rule as FetchList applies here.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSQL = LIST_SQL
                sOrderBy = LIST_SQL_ORDER_BY
                sWhereExtra = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE clause is built from the filter list, and CreateCommand assembles the SQL with
        ' the order-by clause and binds the filter values as parameters.
        sWhere = WelteLix.BaseBusinessClass.CreateWhereFromArrayList(filterArgs)

        ' The Using block disposes the command after ExecuteDataTable returns, or if it throws.
        Using cmd As DbCommand = WelteLix.BaseBusinessClass.CreateCommand(SysArgs, mDbTransaction, filterArgs, sSQL, sWhere, sOrderBy, sWhereExtra)
            Return Data.ExecuteDataTable(SysArgs, mDbTransaction, cmd)
        End Using

    End Function

    ''' <summary>
    ''' Return Property objects formatted/sorted/filtered for List in [dat...].
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(CreateInstanceOfFilterArguments)
    End Function

    ''' <summary>
    ''' Return Property objects formatted/sorted/filtered for List in [dat...].
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String = String.Empty
        Dim sOrderBy As String
        Dim sWhereExtra As String
        Dim sWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case "" 'e.g. normal
                sWhereExtra = String.Empty
                'Main Select
                sOrderBy = String.Empty
                sSQL = "SELECT " &
                                " [Core].[MapLayerType].MapLayerTypeId As [ID], [Core].[MapLayerType].MapLayerTypeDescription AS [Description]" &
                                " FROM [Core].[MapLayerType]"
                ' Sorted by description ascending. No DeletedDate filter is added here, so the
                ' combo includes deleted rows unless the caller's arguments exclude them.
                sOrderBy = " ORDER BY [Core].[MapLayerType].MapLayerTypeDescription ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = WelteLix.BaseBusinessClass.CreateWhereFromArrayList(filterArgs)
        ' The base overload assembles and runs the query from the prepared parts.
        Return FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBy, sWhereExtra)

    End Function

    ''' <summary>
    ''' Return MapLayerType objects.
    ''' </summary>
    Public Function ListAsMapLayerTypes() As List(Of MapLayerType)
        Return ListAsMapLayerTypes(New FilterArguments())
    End Function

    ''' <summary>
    ''' Return MapLayerType objects.
    ''' </summary>
    Public Function ListAsMapLayerTypes(ByVal filterArgs As IFilterArguments) As List(Of MapLayerType)
        ' Reads SELECT * with the filter's WHERE clause and no ORDER BY, so items come back in
        ' whatever order the database returns them.
        Dim myItems As New List(Of MapLayerType)
        Dim oItem As MapLayerType
        Dim sbSQL As New StringBuilder
        Dim sWhere As String = WelteLix.BaseBusinessClass.CreateWhereFromArrayList(filterArgs)
        Dim sSQL As String = $"SELECT * FROM {TABLE_NAME}{sWhere}"

        ' FilterArgsToDbCommand binds the filter values. The Finally block disposes the command
        ' whether reading succeeds or throws.
        Dim cmd As DbCommand = FilterArgsToDbCommand(SysArgs, sSQL, filterArgs)
        Try
            Using reader As DbDataReader = Data.ExecuteReader(SysArgs, mDbTransaction, cmd)
                While reader.Read()
                    ' Each row becomes its own instance sharing this object's SysArgs and
                    ' transaction, filled from the current reader position.
                    oItem = New MapLayerType(SysArgs, mDbTransaction)
                    oItem.OpenRecordByDataReaderRow(reader)
                    myItems.Add(oItem)
                End While
            End Using
            Return myItems

        Catch ex As Exception
            Throw ex
        Finally
            cmd.Dispose()
        End Try
    End Function

#End Region

#Region " Auto Code Generator Properties "

    ''' <summary>
    ''' These read-only properties give the table, key, deleted-date, timestamp and display column
    ''' names to code that works through the base type.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return PRIMARY_KEY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property DeletedDateFieldName() As String
        Get
            Return "DeletedDate"
        End Get
    End Property
    Public Overrides ReadOnly Property TimeStampFieldName() As String
        Get
            Return "ConcurTimeStamp"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayFieldNames As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

#Region " Constructor / Destructor"

    ''' <summary>
    ''' Return ObjectType as a String.  Overridded for VirtualProperties.
    ''' </summary>
    Public Overrides Function ObjectType() As String
        ' Uses the runtime type name, so a derived class reports its own name rather than
        ' MapLayerType.
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' New.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, Optional ByRef dbTrans As DbTransaction = Nothing)
        ' The transaction is passed ByRef to the base constructor. Queries and child objects
        ' created in this class use mDbTransaction.
        MyBase.New(sysArgs, dbTrans)

    End Sub

    ''' <summary>
    ''' Common Sub New Code used in all constructors.
    ''' </summary>
    Public Overrides Sub NewCommon(ByVal dbTrans As DbTransaction)
        MyBase.NewCommon(dbTrans)

    End Sub

#End Region

#Region " Nested Classes - FilterArguments and FieldNames "

    ''' <summary>
    ''' Each property stores a condition keyed by table and column, with a DbType and a comparison
    ''' operator. The getters read the stored value back with a fallback default: 0, "" or Nothing.
    ''' The optional operator lets callers write args.Id("&lt;&gt;") = 7 to mean "not 7", as
    ''' ValidateRecordUsingDatabase does.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Primary Key.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Description.
        ''' </summary>
        Public Property MapLayerTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                ' DbType.AnsiString binds the description as a non-Unicode string parameter.
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DeletedDate.
        ''' </summary>
        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from-to range on DeletedDate through the base SetDateRange, as an alternative
        ''' to a single-value comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' CreatedDateTime.
        ''' </summary>
        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Works the same way as DeletedDateRangeSet, applied to the creation timestamp column.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' ConcurTimeStamp (Used for Concurrency Checking).
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                ' DbType.Binary binds the byte array as-is, which lets an equality match against
                ' the stored concurrency value.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    Partial Public Class FieldNames
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Shared Function ToArray() As String()
            ' The names are listed in the same order as the columns DataTableInit adds: key,
            ' description, deleted date, created time, timestamp.
            Return (New String() {
                    "MapLayerTypeId",
                    "MapLayerTypeDescription",
                    DeletedDate,
                    CreatedDateTime,
                    ConcurTimeStamp})
        End Function
    End Class

#End Region

End Class
