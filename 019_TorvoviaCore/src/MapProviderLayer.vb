Imports System.Data.Common
Imports System.Reflection
Imports Torvovia.Core.WelteLix
Imports System.Collections.Generic
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix

Partial Public Class MapProviderLayer
    Inherits WelteLix.BaseBusinessClass
    Private mMapLayerType As MapLayerType
    Private mMapProvider As MapProvider
#Region "Class Constants"
    Public Const TABLE_NAME As String = "[Core].[MapProviderLayer]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "MapProviderLayerId"
    Public Const DISPLAY_FIELDNAME As String = "LayerDescription"
    Private Const LIST_SQL As String = "SELECT MapProviderLayerId, MapProviderId AS [Map Provider Id], MapLayerTypeId AS [Map Layer Type Id], LayerDescription AS [Layer Description], URLFormatString AS [URL Format String] FROM [Core].[MapProviderLayer]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LayerDescription"
#End Region

#Region "Filters"

    ''' <summary>
    ''' Allows a pre-created FilterArguments object to be passed to a method.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Derived instances override to return the appropriate Column/Field-Name.
    ''' </summary>
    ''' <param name="m">MemberInfo objhect. ie: A property in the derived class.</param>
    ''' <remarks>By declaring this in the derived class the XxxxxxFieldNames classes</remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim result As String
        ' Only these properties can be used in filter expressions; any other, such as MapProvider,
        ' throws. Only UrlFormatString maps to a column whose name differs in case.
        Select Case m.Name
            Case "ID" : result = PRIMARY_KEY_FIELDNAME
            Case "MapProviderId" : result = "MapProviderId"
            Case "MapLayerTypeId" : result = "MapLayerTypeId"
            Case DISPLAY_FIELDNAME : result = DISPLAY_FIELDNAME
            Case "UrlFormatString" : result = "URLFormatString"
            Case "DeletedDate" : result = "DeletedDate"
            Case "CreatedDateTime" : result = "CreatedDateTime"
            Case "ConcurTimeStamp" : result = "ConcurTimeStamp"
            Case Else : Throw New System.NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
        End Select

        Return result
    End Function

#End Region

    Public Property Id As Integer
        Get
            Return Data.ObjToInt32(MyBase.Id)
        End Get
        Set(ByVal value As Integer)
            MyBase.Id = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the Business Classes name expressed as English words (instead of using VB pascel casing).
    ''' </summary>
    Public Shared Function ClassAsWords() As String
        Return "Map Provider Layer"
    End Function

    ''' <summary>
    ''' The description alone is not unique. Uniqueness covers provider, layer type and description
    ''' together.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Return Me.LayerDescription
        End Get
    End Property

#Region "Fields and Business Logic"

    Public Property MapProviderId() As Integer
        Get
            Return mDataRow("MapProviderId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("MapProviderId") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns an instance of the MapProvider Business Object for the MapProviderId property.
    ''' </summary>
    Public ReadOnly Property MapProvider() As MapProvider
        Get
            ' Loaded lazily and cached. The cached object is reloaded only when its Id differs
            ' from MapProviderId, and it runs inside this object's transaction.
            If mMapProvider Is Nothing Then
                mMapProvider = New MapProvider(SysArgs, mDbTransaction)
                mMapProvider.AddNew()
            End If

            With mMapProvider
                If .Id <> MapProviderId Then
                    ' An id of 0 means no provider is chosen, so a blank new object is returned
                    ' instead of a lookup.
                    If MapProviderId = 0 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(MapProviderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing makes the next access retry the
                            ' open instead of returning a half-loaded object.
                            mMapProvider = Nothing
                            Throw New System.SystemException(String.Format("Unable To open {0} record. {1}", .ClassNameAsWords, result.ErrorMessage))
                        End If
                    End If
                End If
            End With

            Return mMapProvider
        End Get
    End Property

    Public Property MapLayerTypeId() As Integer
        Get
            Return mDataRow("MapLayerTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("MapLayerTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns an instance of the MapLayerType Business Object for the MapLayerTypeId property.
    ''' </summary>
    Public ReadOnly Property MapLayerType() As MapLayerType
        Get
            If mMapLayerType Is Nothing Then
                mMapLayerType = New MapLayerType(SysArgs, mDbTransaction)
                mMapLayerType.AddNew()
            End If

            With mMapLayerType
                If .Id <> MapLayerTypeId Then
                    ' Same rules as MapProvider: 0 gives a blank object, a failed open clears the
                    ' cache and throws.
                    If MapLayerTypeId = 0 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(MapLayerTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            mMapLayerType = Nothing
                            Throw New System.SystemException(String.Format("Unable To open {0} record. {1}", .ClassNameAsWords, result.ErrorMessage))
                        End If
                    End If
                End If
            End With

            Return mMapLayerType
        End Get
    End Property

    Public Property LayerDescription() As String
        Get
            Return mDataRow(Me.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' Trimming here means ValidateRecord rejects whitespace-only input and the duplicate
            ' check compares trimmed text. Trim returns an empty string for Nothing.
            mDataRow(Me.DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    Public Property UrlFormatString() As String
        Get
            Return mDataRow("URLFormatString")
        End Get
        Set(ByVal value As String)
            ' Trimmed for the same reasons as LayerDescription, and a blank value fails
            ' validation.
            mDataRow("URLFormatString") = Trim(value)
        End Set
    End Property

    ''' <summary>
    '''  A field used to support soft deletes. Used by the DeleteRecord method.
    ''' </summary>
    ''' <value>The date a record soft deleted.</value>
    ''' <returns>DateTime</returns>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Date's default (Nothing) is stored as Constants.EmptyDateValue, the "not deleted"
            ' marker. Any other value flags the record as deleted, so clearing the date restores
            ' it.
            If value = Nothing Then value = Constants.EmptyDateValue
            MyBase.RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Set only via insert operation (Insert Only Field).
    ''' </summary>
    ''' <returns>DateTime</returns>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so the value is DBNull until the record is inserted, and
            ' Nothing is returned until then.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    '''  Used to prevent concurrency.
    ''' </summary>
    Public Property ConcurTimeStamp() As Byte()
        Get
            ' Nothing here means the record has no stored version yet, as for a new record.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
#End Region

#Region "Create User Interfaces"

    Public Overrides ReadOnly Property MenuAttribs() As MenuAttributes
        Get
            Return New MenuAttributes() With {.MenuGroupName = "Core", .SchemaName = "Core", .Caption = Me.ClassNameAsWords}
        End Get
    End Property

    Public Overrides Function GetUIActions() As System.Collections.Generic.List(Of Interfaces.WelteLix.UIAction)
        Return MyBase.GetUIActions()
    End Function


    Public Overrides Sub ProcessUIAction(ByVal action As Interfaces.WelteLix.UIAction)

    End Sub

    ''' <summary>
    ''' Returns a collection of ControlGroupProperties used to define the layout of the data entry screen's control grouping.
    ''' </summary>
    Public Overrides Function GetUIGroupControlProperties() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlGroupProperties)
        Dim c As New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlGroupProperties)

        Return c
    End Function

    ''' <summary>
    ''' Returns a collection of ControlProperties used to render an edit screen's UI
    ''' </summary>
    Public Overrides Function GetEditUISchema() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
        Dim c As New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
        ' 0 is the unselected id, matching the check in ValidateRecord.
        Dim ctrlProps As New ControlProperties() With {.ControlGroupIndex = 0, .PropertyName = "MapProviderId", .Caption = "Map Provider", .ControlTypeName = "LookUpEdit", .IgnoreValue = 0, .InitialValue = MapProviderId, .LookUpDataObject = New MapProvider(SysArgs), .ValidationMethod = ControlProperties.ValidationMethodIndex.MustSupplyAValue}
        c.Add(ctrlProps)

        ctrlProps = New ControlProperties() With {.ControlGroupIndex = 0, .PropertyName = "MapLayerTypeId", .Caption = "Map Layer Type", .ControlTypeName = "LookUpEdit", .IgnoreValue = 0, .InitialValue = MapLayerTypeId, .LookUpDataObject = New MapLayerType(SysArgs), .ValidationMethod = ControlProperties.ValidationMethodIndex.MustSupplyAValue}
        c.Add(ctrlProps)

        ' The limit of 100 characters applies to the layer description.
        ctrlProps = New ControlProperties() With {.ControlGroupIndex = 0, .PropertyName = Me.DISPLAY_FIELDNAME, .Caption = "Layer Description", .ControlTypeName = "TextEdit", .IgnoreValue = String.Empty, .InitialValue = LayerDescription, .MaxLength = 100, .ValidationMethod = ControlProperties.ValidationMethodIndex.MustSupplyAValue}
        c.Add(ctrlProps)

        ctrlProps = New ControlProperties() With {.ControlGroupIndex = 0, .PropertyName = "UrlFormatString", .Caption = "URLFormat String", .ControlTypeName = "MemoEdit", .IgnoreValue = String.Empty, .InitialValue = UrlFormatString, .MaxLength = 0, .ValidationMethod = ControlProperties.ValidationMethodIndex.MustSupplyAValue}
        c.Add(ctrlProps)

        ' Carries the loaded timestamp with the edit screen so the save can be checked against the
        ' version that was read.
        c.Add(New ControlProperties("ConcurTimeStamp", "ConcurTimeStamp", "TextEdit", Nothing, ConcurTimeStamp, True))

        Return c
    End Function

    ''' <summary>
    ''' Invoked immediately after a data object's default property values are set (via either AddNew() or LoadDefauchieldValues() method calls)
    ''' </summary>
    Public Overrides Sub AfterDefaultPropertyValuesSet(ByVal genUI As IGenericUI)

    End Sub

    ''' <summary>
    ''' Provides a list of BusinessObjectDependant in order to invoke popup edit sessions for objects dependant upon the current objects state. 
    ''' </summary>
    Public Overrides Function GetUIDependants() As System.Collections.Generic.List(Of Interfaces.WelteLix.BusinessObjectDependant)
        Dim c As New System.Collections.Generic.List(Of Interfaces.WelteLix.BusinessObjectDependant)

        Return c
    End Function

#End Region

#Region "Create and Define Controls Prior to any Data being Assigned"

    ''' <summary>
    ''' Returns a collection of ControlProperties used to assign Data to a List UI's controls
    ''' </summary>
    Public Overrides Function GetFetchListUISchema() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
        Dim c As New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)

        Dim ctrlProps As New Interfaces.WelteLix.ControlProperties(0, "MapProviderId", "Map Provider", "LookUpEdit", 0, 0, New MapProvider(SysArgs))
        c.Add(ctrlProps)
        ctrlProps = New Interfaces.WelteLix.ControlProperties(0, "MapLayerTypeId", "Map Layer Type", "LookUpEdit", 0, 0, New MapLayerType(SysArgs))
        c.Add(ctrlProps)

        Return c
    End Function

    ''' <summary>
    ''' Returns a collection of ControlProperties used to create and assign values to Report Criteria
    ''' </summary>
    Public Overrides Function GetReportCriteriaUISchema() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
        Dim c As New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)

        Dim ctrlProps As New Interfaces.WelteLix.ControlProperties(0, "MapProviderId", "Map Provider", "LookUpEdit", 0, 0, New MapProvider(SysArgs))
        c.Add(ctrlProps)
        ctrlProps = New Interfaces.WelteLix.ControlProperties(0, "MapLayerTypeId", "Map Layer Type", "LookUpEdit", 0, 0, New MapLayerType(SysArgs))
        c.Add(ctrlProps)

        Return c
    End Function

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns the Business Classes name expressed as English words (instead of using VB pascel casing).
    ''' </summary>
    Public Overrides Function ClassNameAsWords() As String
        ' Keep in step with ClassAsWords, which returns the same text for shared use.
        Return "Map Provider Layer"
    End Function

    Public Overrides Function GetModuleTableData() As ModuleTableDataValues
        Return New ModuleTableDataValues() With {.Description = Me.ClassAsWords, .TableName = Me.TableName, .ValueFieldName = Me.PRIMARY_KEY_FIELDNAME, .DisplayFieldName = Me.DISPLAY_FIELDNAME}
    End Function

#Region "Data Table Methods"

    ''' <summary>
    ''' Create the in memory data row
    ''' </summary>
    Public Overrides Sub DataTableInit()
        MyBase.DataTableInit()
        With mDataTable
            ' The primary key must be the first column, because FetchList hides Columns(0) and
            ' SaveDataTableChanges reads the id from index 0. Column names must match those
            ' returned by GetPropertysFieldName.
            Dim col As New DataColumn(PRIMARY_KEY_FIELDNAME, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("MapProviderId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("MapLayerTypeId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(Me.DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("URLFormatString", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            ' No default on purpose: CreatedDateTime reads DBNull as "not yet inserted".
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
        ' The row is created after all columns exist, so it picks up every default above.
        mDataRow = CreateDataRow()
    End Sub

    ''' <summary>
    '''  Inserts a record into the database
    ''' </summary>
    Public Overrides Sub AddNew()
        MyBase.AddNew()
    End Sub

    ''' <summary>
    ''' Opens a record by applying a valueFieldName and it's corresponding value.
    ''' </summary>
    Public Function OpenRecordByMapProviderIdMapLayerTypeIdLayerDescription(ByVal mapProviderId As Integer, ByVal mapLayerTypeId As Integer, ByVal layerDescription As String) As IMethodResult
        ' Opens by the same three-field key the duplicate check enforces, so at most one row
        ' should match.
        Return OpenRecordByFilterArguments(New  _
                                           FilterArguments() With {.MapProviderId = mapProviderId,
                                                                   .MapLayerTypeId = mapLayerTypeId,
                                                                   .LayerDescription = layerDescription})
    End Function

    ''' <summary>
    ''' Sets this instance of the business object to match the DataReader's data row.
    ''' </summary>
    ''' <param name="drReader">The DataReader object to retrieve data (with it's pointer positioned on a valid row).</param>
    Public Overrides Sub OpenRecordByDataReaderRow(ByVal drReader As System.Data.Common.DbDataReader)
        MyBase.OpenRecordByDataReaderRow(drReader)
    End Sub

    ''' <summary>
    ''' Checks if the data relating to the object passes Business Rules and Validation.
    ''' </summary>
    ''' <returns>Returns a list of validation errors. An empty list means the record passed validation.</returns>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errs As New System.Collections.Generic.List(Of IValidateRecordResult)

        ' 0 is the column default and means no provider was picked.
        If MapProviderId = 0 Then
            errs.Add(New ValidateRecordResult("MapProviderId", "Map Provider must be specified."))
        End If
        If MapLayerTypeId = 0 Then
            errs.Add(New ValidateRecordResult("MapLayerTypeId", "Map Layer Type must be specified."))
        End If
        ' An empty string is also the column default, so a record that never had a description set
        ' fails here.
        If LayerDescription.Length = 0 Then
            errs.Add(New ValidateRecordResult(Me.DISPLAY_FIELDNAME, "Layer Description must be specified."))
        End If
        If UrlFormatString.Length = 0 Then
            errs.Add(New ValidateRecordResult("URLFormatString", "URLFormat String must be specified."))
        End If

        Return errs
    End Function

    ''' <summary>
    ''' Can be overridden by derived classes to add extra Uniqness constraint validation checks.
    ''' Note: when this method is invoked SaveData() ensures the object's properties are valid against constraints (ie: Assert(Len(CustomerCode) <= 15, "Customer code value would be truncated."). 
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
        ' The uniqueness check is skipped only when SkipDbUniquesness is set and the record is
        ' new; an existing record is always checked. And evaluates both operands, so both
        ' properties are read either way.
        If Not (SkipDbUniquesness And IsNew) Then
            Dim cnt As Integer
            ' The key is provider, layer type and description together. The description setter
            ' trims, so " Roads " and "Roads" under the same provider and type collide. The same
            ' layer name under a different provider or type is allowed.
            Dim filterArgs As New FilterArguments() With {.MapProviderId = MapProviderId,
                                  .MapLayerTypeId = MapLayerTypeId,
                                  .LayerDescription = LayerDescription}
            ' Excludes this record's own row, so re-saving an existing layer does not count itself
            ' as a duplicate. For a new record Id is 0, so only a row with id 0 would be excluded.
            filterArgs.ID("<>") = Me.Id

            Using cmd As DbCommand = Data.CreateCommand(SysArgs.Db, mDbTransaction, filterArgs, _
                     "SELECT COUNT(MapProviderLayerId) AS Tally FROM [Core].[MapProviderLayer]")
                cnt = Data.ExecuteScalar(Of Integer)(SysArgs, mDbTransaction, cmd, 0)
            End Using
            ' The count has no DeletedDate filter, so a soft-deleted row with the same key still
            ' blocks the save. Reactivating that row is the way round it, as the message says.
            If cnt > 0 Then
                errors.Add(New ValidateRecordResult(PRIMARY_KEY_FIELDNAME, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' Runs even when the uniqueness check is skipped, so a stale edit is always reported.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
        End If
    End Sub

    '''' <summary>
    '''' Used to prevent concurrency
    '''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Return IsTimeStampCurrent(New FilterArguments() With {.ID = Me.OldId, .ConcurTimeStamp = ConcurTimeStamp})
    End Function

    ''' <summary>
    ''' Updates the database with any changes to the record.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal bBroadCastEvents As Boolean) As IMethodResult
        Dim rsltMsg As New MethodResult()

        Dim soft As IObjectEvents.zalbeRexAction
        If IsNew Then
            soft = IObjectEvents.zalbeRexAction.Insert
            ' Stamped only on insert, and before validation. Updates keep the stored creation
            ' time.
            mDataRow("CreatedDateTime") = Now
        Else
            soft = IObjectEvents.zalbeRexAction.Update
        End If

        'In this object we're not concerned about performance right now. 
        'In time if profiling reveals that we need DB SP's to do our validations
        'SP's will need to be created and this code would be amended to invoke them
        Dim errCol As List(Of IValidateRecordResult) = Me.ValidateRecord()
        ' Database checks run even when field validation already failed, so the caller gets every
        ' error in one result.
        ValidateRecordUsingDatabase(errCol)

        ' Any error returns before SaveData, so nothing is written for an invalid record.
        If errCol.Count > 0 Then
            Return New MethodResult(errCol)
        End If

        Dim errMsg As String = String.Empty
        Try
            If Not SaveData(errMsg) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, errMsg)
            End If
            If bBroadCastEvents Then
                ' Events go out only after SaveData succeeds. The soft action chosen above tells
                ' listeners whether this was an insert or an update.
                BroadCastEvents(soft, Id)
            End If
            rsltMsg.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' Exceptions from saving or broadcasting are returned inside the result rather than
            ' thrown to the caller.
            rsltMsg = New MethodResult(String.Format("Error Saving {0}", Me.ClassNameAsWords), ex)
        End Try
        Return rsltMsg
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, _
                                             Optional ByVal bIgnoreWarnings As Boolean = False) As IMethodResult
        Dim iID As Integer = value

        Dim sbErrors As New Text.StringBuilder()
        Dim sbWarnings As New Text.StringBuilder()

        ' No checks append to either builder, so the result is always Success. A condition that
        ' must block a delete goes in sbErrors, and a condition the user should confirm goes in
        ' sbWarnings.
        If sbErrors.Length > 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DeleteNotAllowed, sbErrors.ToString)
        End If

        If bIgnoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf sbWarnings.Length > 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success) With {.WarningMessage = sbWarnings.ToString}
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
    End Function

    Public Overrides Function DeleteChildren(ByVal value As Object, _
                                    ByVal bBroadCastEvents As Boolean, _
                                    ByVal bIgnoreWarnings As Boolean, _
                                    ByRef errMsg As String) As Boolean

        Try
            ' This layer has no child records to remove, so deleting children always reports
            ' success.
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Soft deletes one or more matching records. If no record matches the filterArgs values then no operation occurs. 
    ''' </summary>
    Public Function DeleteRecordsByMapProviderIdMapLayerTypeIdLayerDescription(ByVal mapProviderId As Integer, ByVal mapLayerTypeId As Integer, ByVal layerDescription As String, _
                                                ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Soft-deletes every row matching the three-field key; if nothing matches, no operation
        ' occurs.
        Return DeleteRecordsByFilterArguments(New    _
                                              FilterArguments() With {.MapProviderId = mapProviderId,
                                                                      .MapLayerTypeId = mapLayerTypeId,
                                                                      .LayerDescription = layerDescription},
                                                                      broadCastEvents, ignoreWarnings)
    End Function

    ''' <summary>
    ''' Returns a filtered list of records.
    ''' </summary>
    ''' <param name="filterArgs">Limits the rows returned in the DataTab le</param>
    ''' <param name="orderBySQL">If null/empty string then it is ignored otherwise it's all the text following "ORDER BY ..."</param>
    ''' <param name="hideDeletedRecords">If true then records marked as deleted are not returned</param>
    ''' <returns>DataTable</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String, ByVal hideDeletedRecords As Boolean) As Object
        If filterArgs Is Nothing Then
            filterArgs = Me.CreateInstanceOfFilterArguments()
        End If

        Dim SQL_SELECT As String = String.Empty
        Dim SQL_ORDERBY As String = String.Empty

        ' Only the default empty argument is supported. Any other value throws rather than falling
        ' back to this query.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SQL_SELECT = "SELECT [Core].[MapProviderLayer].MapProviderLayerId AS [ID], " &
                             "[Core].[MapProvider].MapProviderDescription AS [Map Provider], " &
                             "[Core].[MapLayerType].MapLayerTypeDescription AS [Map Layer Type], " &
                             "[Core].[MapProviderLayer].LayerDescription AS [Layer Description], " &
                             "[Core].[MapProviderLayer].URLFormatString AS [URLFormat String], " &
                             "[Core].[MapProviderLayer].DeletedDate AS [Deleted Date], " &
                             "[Core].[MapProviderLayer].ConcurTimeStamp " &
                             "FROM [Core].[MapProviderLayer]  LEFT OUTER JOIN [Core].[MapProvider] ON [Core].[MapProviderLayer].[MapProviderId] = [Core].[MapProvider].[MapProviderId] LEFT OUTER JOIN [Core].[MapLayerType] ON [Core].[MapProviderLayer].[MapLayerTypeId] = [Core].[MapLayerType].[MapLayerTypeId]"
                SQL_ORDERBY = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Hiding deleted rows works by adding a DeletedDate = EmptyDateValue filter. This changes
        ' the caller's filter object and needs this class's FilterArguments, because the cast
        ' fails for any other IFilterArguments.
        If hideDeletedRecords Then CType(filterArgs, FilterArguments).DeletedDate = Constants.EmptyDateValue

        Dim dt As DataTable = GetDataTable(filterArgs, SQL_SELECT, orderBySQL, SQL_ORDERBY)
        ' Column 0 is the ID. It is hidden from grids but kept in the data so rows can be matched
        ' back to records.
        dt.Columns(0).ColumnMapping = MappingType.Hidden

        If TypeOf filterArgs Is FilterArguments Then
            Dim args As FilterArguments = CType(filterArgs, FilterArguments)

            ' When the list is already limited to one provider or layer type, every row shows the
            ' same name, so that column is hidden.
            If args.FilterParameterExists(TableName, "MapProviderId") Then
                dt.Columns("Map Provider").ColumnMapping = MappingType.Hidden
            End If
            If args.FilterParameterExists(TableName, "MapLayerTypeId") Then
                dt.Columns("Map Layer Type").ColumnMapping = MappingType.Hidden
            End If

            ' With deleted rows filtered out, every Deleted Date is the empty marker, so the
            ' column carries no information.
            If hideDeletedRecords Then
                dt.Columns("Deleted Date").ColumnMapping = MappingType.Hidden
            End If
            dt.Columns("ConcurTimeStamp").ColumnMapping = MappingType.Hidden
            ' Leaves the table with no pending row changes, so later edits are the only ones it
            ' records.
            dt.AcceptChanges()
        End If

        Return dt
    End Function

    Public Overrides Function SaveDataTableChanges(ByVal datTable As System.Data.DataTable, _
                                                   ByVal broadCastEvents As Boolean, _
                                                   ByRef errMsg As String) As Boolean
        Dim sbErrors As New Text.StringBuilder()


        Dim o As New MapProviderLayer(SysArgs, mDbTransaction)

        ' Only a table named "dat" plus the runtime type name is accepted, e.g.
        ' "datMapProviderLayer"; any other name fails with a message.
        If datTable.TableName = String.Format("dat{0}", Me.GetType.Name) Then
            For Each datRw As DataRow In datTable.Rows
                ' The first column must hold the record id, as in DataTableInit and FetchList.
                Dim rowId As Integer = datRw(0)

                ' An id that cannot be opened, such as 0 or a missing row, is handled as a new
                ' record.
                If o.OpenRecord(rowId).Result <> IMethodResult.MethodResultStatus.Success Then
                    o.AddNew()
                End If

                ' Copies the row's values into the object; columns are matched by the aliases
                ' used in FetchList.
                o.LayerDescription = datRw("Layer Description").ToString()
                o.UrlFormatString = datRw("URLFormat String").ToString()
                If Not IsDBNull(datRw("Deleted Date")) Then o.DeletedDate = datRw("Deleted Date")

                ' A failing row does not stop the loop. Every error is collected, and the method
                ' returns False if any row failed.
                Dim rsltMsg As IMethodResult = o.SaveRecord(broadCastEvents)
                If rsltMsg.Result <> IMethodResult.MethodResultStatus.Success Then
                    sbErrors.AppendLine(rsltMsg.ErrorMessage)
                End If
            Next
        Else
            errMsg = String.Format("DataTable Name [{0}] is not supported", datTable.TableName)
            Return False
        End If
        o = Nothing

        If sbErrors.Length > 0 Then
            errMsg = sbErrors.ToString
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Returns a filtered list of records from an embedded SELECT string
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns: a filtered list of records from an embedded SELECT string
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL_Select, sSQL_OrderBy, sSQL_GroupBy As String

        ' filterArgs must not be Nothing here, unlike FetchList, which substitutes an empty
        ' filter.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSQL_Select = LIST_SQL
                sSQL_OrderBy = LIST_SQL_ORDER_BY
                sSQL_GroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = CreateCommand(SysArgs, _
                                                mDbTransaction, _
                                                filterArgs, _
                                                sSQL_Select, _
                                                sWhere,
                                                sSQL_OrderBy,
                                                sSQL_GroupBy)

            Return Data.ExecuteDataTable(SysArgs, _
                                         mDbTransaction, _
                                         cmd)
        End Using
    End Function

    ''' <summary>
    ''' Returns a filtered list of records suitable for passing to a DropDownBoxControl
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(Me.CreateInstanceOfFilterArguments())
    End Function

    ''' <summary>
    ''' Returns a filtered list of records suitable for passing to a DropDownBoxControl
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQLSelect As String = String.Empty
        Dim sSQLWhere, sSQLOrderBy, sSQLGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSQLGroupBy = String.Empty
                sSQLWhere = String.Empty
                sSQLSelect = "SELECT  [Core].[MapProviderLayer].MapProviderLayerId As [ID], [Core].[MapProviderLayer].LayerDescription As [Description], [Core].[MapProviderLayer].URLFormatString" &
                             " FROM [Core].[MapProviderLayer] " &
                             " LEFT OUTER JOIN [Core].[MapProvider] ON [Core].[MapProviderLayer].MapProviderId = [Core].[MapProvider].MapProviderId"
                sSQLOrderBy = " ORDER BY [Core].[MapProviderLayer].LayerDescription ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Replaces the empty WHERE set above with one built from the filter.
        sSQLWhere = CreateWhereFromArrayList(filterArgs)

        Dim dt As DataTable = FetchListForComboControl(filterArgs, sSQLSelect, sSQLWhere, sSQLOrderBy, sSQLGroupBy)
        ' The URL stays in the data for code reading the selected row but is not shown in the
        ' drop-down.
        dt.Columns("URLFormatString").ColumnMapping = MappingType.Hidden
        Return dt
    End Function

    Public Function ListAsMapProviderLayers() As List(Of MapProviderLayer)
        Return ListAsMapProviderLayers(New FilterArguments())
    End Function

    Public Function ListAsMapProviderLayers(ByVal filterArgs As IFilterArguments) As List(Of MapProviderLayer)
        Dim lst As New List(Of MapProviderLayer)
        Dim sb As New System.Text.StringBuilder()

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        ' SELECT * supplies every column OpenRecordByDataReaderRow reads. Each row becomes its own
        ' object sharing this transaction.
        Dim sSQL As String = String.Format("SELECT * FROM {0}{1}", Me.TABLE_NAME, sWhere)

        Using cmd As DbCommand = FilterArgsToDbCommand(SysArgs, sSQL, filterArgs)

            Try
                Using rdr As DbDataReader = Data.ExecuteReader(SysArgs, mDbTransaction, cmd)
                    While rdr.Read
                        Dim o As New MapProviderLayer(SysArgs, mDbTransaction)
                        o.OpenRecordByDataReaderRow(rdr)
                        lst.Add(o)
                    End While
                End Using
                Return lst
            Catch ex As Exception
                Throw ex
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Returns a filtered list (DataTable) of records
    ''' </summary>
    ''' <param name="value">The value used to filter field [MapProviderId]</param>
    ''' <returns>DataTable</returns>
    Public Function FetchListByMapProviderId(ByVal value As Integer) As DataTable
        ' Deleted rows are excluded through the filter itself while hideDeletedRecords stays
        ' False, so the Deleted Date column remains visible.
        Return FetchList(New FilterArguments() With {.DeletedDate = Constants.EmptyDateValue, .MapProviderId = value}, False)
    End Function

    ''' <summary>
    ''' Returns a filtered list of records
    ''' </summary>
    ''' <param name="value">The value used to filter field [MapProviderId]</param>
    ''' <returns>DataTable</returns>
    Public Function ListAsDataTableByMapProviderId(ByVal value As Integer) As DataTable
        Return ListAsDataTable(New FilterArguments() With {.DeletedDate = Constants.EmptyDateValue, .MapProviderId = value})
    End Function

    ''' <summary>
    ''' Returns a filtered list of MapProviderLayers
    ''' </summary>
    ''' <param name="value">The value used to filter field [MapProviderId]</param>
    ''' <returns>List(Of MapProviderLayer)</returns>
    Public Function ListAsMapProviderLayersByMapProviderId(ByVal value As Integer) As List(Of MapProviderLayer)
        Return ListAsMapProviderLayers(New FilterArguments() With {.DeletedDate = Constants.EmptyDateValue, .MapProviderId = value})
    End Function

    ''' <summary>
    ''' Returns a filtered list (DataTable) of records
    ''' </summary>
    ''' <param name="value">The value used to filter field [MapLayerTypeId]</param>
    ''' <returns>DataTable</returns>
    Public Function FetchListByMapLayerTypeId(ByVal value As Integer) As DataTable
        Return FetchList(New FilterArguments() With {.DeletedDate = Constants.EmptyDateValue, .MapLayerTypeId = value}, False)
    End Function

    ''' <summary>
    ''' Returns a filtered list of records
    ''' </summary>
    ''' <param name="value">The value used to filter field [MapLayerTypeId]</param>
    ''' <returns>DataTable</returns>
    Public Function ListAsDataTableByMapLayerTypeId(ByVal value As Integer) As DataTable
        Return ListAsDataTable(New FilterArguments() With {.DeletedDate = Constants.EmptyDateValue, .MapLayerTypeId = value})
    End Function

    ''' <summary>
    ''' Returns a filtered list of MapProviderLayers
    ''' </summary>
    ''' <param name="value">The value used to filter field [MapLayerTypeId]</param>
    ''' <returns>List(Of MapProviderLayer)</returns>
    Public Function ListAsMapProviderLayersByMapLayerTypeId(ByVal value As Integer) As List(Of MapProviderLayer)
        Return ListAsMapProviderLayers(New FilterArguments() With {.DeletedDate = Constants.EmptyDateValue, .MapLayerTypeId = value})
    End Function

    ''' <summary>
    ''' Returns a filtered list of records suitable for passing to a DropDownBoxControl
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function FetchListForComboControlByMapProviderId(ByVal mapproviderid As Integer) As DataTable
        Return FetchListForComboControl(New FilterArguments() With {.MapProviderId = mapproviderid})
    End Function

    ''' <summary>
    ''' Returns a filtered list of records suitable for passing to a DropDownBoxControl
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function FetchListForComboControlByMapLayerTypeId(ByVal maplayertypeid As Integer) As DataTable
        Return FetchListForComboControl(New FilterArguments() With {.MapLayerTypeId = maplayertypeid})
    End Function

    ''' <summary>
    ''' Import: Returns a record count filtered by a given field name(s) and value(s).
    ''' </summary>
    ''' <returns>Integer</returns>
    Public Function RecordCountByMapProviderId(ByVal mapProviderId As Integer) As Integer
        Return RecordCountByFilterArguments(New FilterArguments() With {.MapProviderId = mapProviderId})
    End Function

    ''' <summary>
    ''' Import: Returns a record count filtered by a given field name(s) and value(s).
    ''' </summary>
    ''' <returns>Integer</returns>
    Public Function RecordCountByMapLayerTypeId(ByVal mapLayerTypeId As Integer) As Integer
        Return RecordCountByFilterArguments(New FilterArguments() With {.MapLayerTypeId = mapLayerTypeId})
    End Function

    ''' <summary>
    ''' Import: Returns a record count filtered by a given field name(s) and value(s).
    ''' </summary>
    ''' <returns>Integer</returns>
    Public Function RecordCountByMapProviderIdMapLayerTypeIdLayerDescription(ByVal mapProviderId As Integer, ByVal mapLayerTypeId As Integer, ByVal layerDescription As String) As Integer
        Return RecordCountByFilterArguments(New FilterArguments() With {.MapProviderId = mapProviderId, .MapLayerTypeId = mapLayerTypeId, .LayerDescription = layerDescription})
    End Function
#End Region
#End Region

#Region "NameSpace"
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

    Public Overrides ReadOnly Property DisplayFieldNames() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides Function ObjectType() As String
        Return Me.GetType().Name
    End Function
#End Region

    ''' <summary>
    ''' When creating our own business object we MUST pass on a unique instance of the parent classes DbConnection and DbTransaction objects.
    ''' </summary>
    ''' <remarks>A DbTransaction object's life span typically equals the class instance that creates and assigns it to the connections Transaction property.</remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByRef dbTrans As DbTransaction = Nothing)
        MyBase.New(sysArgs, dbTrans)
    End Sub

    ''' <summary>
    ''' Just perform construction chores common to all constructors here.
    ''' </summary>
    ''' <param name="dbTrans">The DbTransaction object that our connection object is part of.</param>
    Public Overrides Sub NewCommon(ByVal dbTrans As DbTransaction)
        MyBase.NewCommon(dbTrans)
    End Sub

End Class
