' Business object for one row of the ProductionPlanTemplateLine table, which ties a template, a
' product and a quantity together, with soft deletion through DeletedDate and optimistic
' concurrency through ConcurTimeStamp. The current record lives in the base class's mDataRow,
' whose columns are laid out by mDataTableInit, and every property reads or writes that row. Save,
' delete and list calls either go to mSysArgs.DalvaVanProvider for the CeresClient and RestClient
' client types or run SQL here against TABLE_NAME. A local save runs ValidateRecord, then the
' timestamp check, then the command built by SaveRecordDbCommandCreate, and finally reads back the
' key and timestamp. The nested FilterArguments carry query criteria for open, exists, delete and
' list calls, and FieldNames holds the column names.
Imports System.Text
Imports System.Runtime.Serialization
Imports System.Data
Imports System.Data.Common
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel.DataAnnotations


''' <summary>
''' Each instance holds one line record at a time. AddNew, OpenRecord and the RecordData setter
''' replace or refill that row, and the related-object caches and OldId follow whichever row is
''' current.
''' </summary>
<DataContract>
Public Class ProductionPlanTemplateLine : Inherits BaseBusinessClass

    ''' <summary>
    ''' Doubles as the column name for the parent template id. It is used in the insert column list,
    ''' parameter names, the data table, filters and DisplayMember, so renaming it changes all of
    ''' them at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductionPlanTemplateId"

    Public Const ClassNameToText As String = "Production Plan Template Line"

    ''' <summary>
    ''' Bracketed, schema-qualified name used verbatim in every SQL string and as the table key for
    ''' every filter parameter.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductionPlanTemplateLine]"

    ''' <summary>
    ''' Cached parent template, created on first access to ProductionPlanTemplate and reloaded
    ''' whenever its ID no longer matches ProductionPlanTemplateId.
    ''' </summary>
    Private _productionPlanTemplate As ProductionPlanTemplate

    ''' <summary>
    ''' Cached product, managed the same way as the template cache but keyed on ProductId.
    ''' </summary>
    Private _product As Product

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Message added by ValidateRecordUsingDatabase when the in-memory timestamp no longer matches
    ''' the stored row.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Grid listing query for local clients. The template id column is aliased for display, and
    ''' ListAsDataTable combines it with the filter's WHERE text.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductionPlanTemplateLineId, ProductionPlanTemplateId As [Production Plan Template] FROM " _
                        & TABLE_NAME

    ''' <summary>
    ''' Passed as the default order, alongside an empty explicit order, in ListAsDataTable.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductionPlanTemplateId"

#Region " Common Code "

    ''' <summary>
    ''' Returns the nested, table-specific FilterArguments, so base-class code building filters gets
    ''' one whose constructor adds the default deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments

    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. ID maps to the
    ''' key column and the other listed names map to identically named columns. Any other member,
    ''' including the ProductionPlanTemplate and Product object properties, throws
    ''' NotSupportedException, so a new filterable property must be added here too.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Select Case m.Name


            Case "ID"
                Return "ProductionPlanTemplateLineId"

            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME

            Case "ProductId"
                Return "ProductId"

            Case "Quantity"
                Return "Quantity"

            Case "DeletedDate"
                Return "DeletedDate"

            Case "CreatedDateTime"
                Return "CreatedDateTime"

            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select

    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Returns UniqueDescription, so lists and debugging show the parent template id.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The builder starts empty, so the separator branch does not run and the result is
            ' just the template id as text. A line whose ProductionPlanTemplateId is 12 describes
            ' itself as "12".
            Dim description As New StringBuilder
            If description.Length > 0 Then
                description.Append(", ")
            End If
            description.Append(Me.ProductionPlanTemplateId.ToString)
            Return description.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Both the key and the value member are the identity column, the same as FieldNames.Id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ProductionPlanTemplateLineId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ProductionPlanTemplateLineId"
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

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value the column default gives a new row.
            ' Assigning Nothing or DBNull stores DBNull.
            If IsDBNull(mDataRow("ProductionPlanTemplateLineId")) Then
                ID = 0
            Else
                ID = mDataRow("ProductionPlanTemplateLineId")
            End If
        End Get
        Set(ByVal value As Object)
            If Not value Is Nothing AndAlso Not IsDBNull(value) Then
                mDataRow("ProductionPlanTemplateLineId") = value
            Else
                mDataRow("ProductionPlanTemplateLineId") = System.DBNull.Value
            End If
        End Set
    End Property

#End Region

    <DisplayName("Production Plan Template"),
    RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
    Required(ErrorMessage:="Production Plan Template is required"),
    UIHint("DDLProductionPlanTemplates"), RadListFilter(True)>
    Public Property ProductionPlanTemplateId() As Integer
        Get
            ' CInt throws on a DBNull value. Rows laid out by mDataTableInit start at 0, so a
            ' fresh record reads 0 until this is set.
            ProductionPlanTemplateId = CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    Public ReadOnly Property ProductionPlanTemplate() As ProductionPlanTemplate
        Get
            ' Lazily loads the parent template for the current ProductionPlanTemplateId, using
            ' mSysArgs and mDbTransaction so the load runs inside the line's transaction. Example:
            ' with the cache holding template 5 and the line now pointing at 8, the next read
            ' calls OpenRecord(8).
            If _productionPlanTemplate Is Nothing Then
                _productionPlanTemplate = New ProductionPlanTemplate(mSysArgs, mDbTransaction)
                _productionPlanTemplate.AddNew()
            End If
            With _productionPlanTemplate
                If CInt(.ID) <> ProductionPlanTemplateId Then
                    ' An id of -1 resets the cache to a blank new record without a query. An id of
                    ' 0 is not special-cased: if the cached ID differs, OpenRecord(0) returns
                    ' CodingError and the getter throws.
                    If ProductionPlanTemplateId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult = .OpenRecord(ProductionPlanTemplateId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next access creates a
                            ' fresh object instead of reusing the one whose open failed.
                            _productionPlanTemplate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productionPlanTemplate
        End Get
    End Property

    <DisplayName("Product"),
    RadPropertyKey(TABLE_NAME, "ProductId"),
    Required(ErrorMessage:="Product is required"),
    UIHint("DDLProducts"), RadListFilter(True)>
    Public Property ProductId() As Integer
        Get
            ProductId = CInt(mDataRow("ProductId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductId") = value
        End Set
    End Property

    Public ReadOnly Property Product() As Product
        Get
            ' Works like ProductionPlanTemplate, but for the product. Because the ProductId column
            ' defaults to -1, reading Product on a new line returns a blank Product without
            ' querying.
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                If CInt(.ID) <> ProductId Then
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult = .OpenRecord(ProductId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    <DisplayName("Quantity"),
    RadPropertyKey(TABLE_NAME, "Quantity"),
    Required(ErrorMessage:="Quantity is required")>
    Public Property Quantity() As Integer
        Get
            Quantity = CInt(mDataRow("Quantity"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("Quantity") = value
        End Set
    End Property

    <DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, "DeletedDate"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CDate throws on DBNull. New rows get EmptyDateValue from both the column default and
            ' AddNew.
            DeletedDate = CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' A Date of Nothing (the default date) is normalised to Constants.EmptyDateValue, and
            ' RecordIsDeleted becomes true for any other value. Assigning a real date therefore
            ' soft-deletes the record in memory, and assigning Nothing or EmptyDateValue
            ' reactivates it.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The insert column list omits this column and no parameter is added for it. After
            ' AddNew the value in memory is the client's Date.Now, while a loaded record carries
            ' whatever the row holds; DBNull reads as Nothing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                CreatedDateTime = Nothing
            Else
                CreatedDateTime = CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
    UIHint("HiddenInput")>
    Public Overloads Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Row-version bytes used for optimistic concurrency. DBNull reads as Nothing, the
            ' value is sent as the update's match value, and it is overwritten with the value
            ' returned after each successful local save.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                ConcurTimeStamp = Nothing
            Else
                ConcurTimeStamp = CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


    Public Overrides Sub AddNew()
        ' Starts a blank record whose next SaveRecord inserts. Only CreatedDateTime (local clock)
        ' and DeletedDate (the empty marker) are set explicitly; the rest keep the new row's
        ' defaults, which mDataTableInit defines as key 0, template 0, product -1 and quantity 0.
        ' The template and product caches are not reset, but their getters re-check the ids on
        ' every read.
        MyBase.mbIsNew = True
        MyBase.OldId = 0
        MyBase.RecordIsDeleted = False
        MyBase.mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Turns the current record into a copy that the next save inserts: field values stay, the
        ' key becomes 0 and OldId is 0. The copied ConcurTimeStamp is not sent on insert, because
        ' that parameter is output-only there.
        MyBase.mbIsNew = True
        MyBase.OldId = 0
        mDataRow("ProductionPlanTemplateLineId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key returns False without a query. Any other value is matched against the key
        ' column through the filter overload.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Initialise the Data Row for a Production Plan Template Line.
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A fresh instance with the same system arguments and transaction supplies an empty row of
        ' this table's layout. The base overload uses it, with the field-name list, to initialise
        ' the caller's row.
        Dim tmpDataRow As System.Data.DataRow = New ProductionPlanTemplateLine(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, tmpDataRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the base lookup with Integer as the key type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt treats Nothing as 0, so both Nothing and 0 return CodingError without touching the
        ' database, and a non-numeric value makes CInt throw. Any other id is opened through a key
        ' filter.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.CodingError,
                                    "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters
            .Id("=") = value
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' Inserts or updates the current record. The Add or Update action is fixed from mbIsNew
        ' before anything runs, so audit and broadcasts report what the save was at its start. For
        ' CeresClient and RestClient the provider performs the save and only the broadcast happens
        ' here. Other client types validate, check the timestamp and, if anything changed, write
        ' with SQL, read back the key and timestamp, audit, accept the row and broadcast.
        Dim methodResult As IMethodResult
        Dim methodResultSave As IMethodResult = New MethodResult
        Dim saveAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.Add
        Else
            saveAction = IObjectEvents.zalbeRexAction.Update
        End If
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CeresClient, ISystemArguments.ClientTypeIndex.RestClient
                Dim methodResultBusinessLayer As New MethodResult
                ' When the provider returns False, Result becomes Error and nothing is broadcast.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResultBusinessLayer.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(saveAction, ID)
                    End If
                    methodResultBusinessLayer.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResultBusinessLayer.Result = IMethodResult.MethodResultStatus.Error
                End If
                methodResult = methodResultBusinessLayer
            Case Else

                ' Cleared at the start, so it is only true after this save hits a concurrency
                ' conflict.
                ReOpenRequired = False

                ' Field rules and the timestamp check add to one list. Any entry stops the save
                ' and becomes the result, before the no-changes shortcut is considered.
                Dim errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    methodResult = New MethodResult(errors)
                Else
                    ' A valid record with no pending changes returns Success without a command,
                    ' audit or broadcast, leaving mbIsNew and OldId as they were.
                    If Not HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    Try
                        Dim myDbCommand As DbCommand

                        myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' Zero affected rows is reported as Concurrency and sets ReOpenRequired.
                        ' The update matches on both OldId and ConcurTimeStamp, so a row changed
                        ' since it was read is left alone. The row is not accepted, so its pending
                        ' changes remain in memory.
                        If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
                        End If

                        If mbIsNew Then
                            ' The insert batch fills ReturnId from SCOPE_IDENTITY. It becomes the
                            ' new key in the row before auditing and broadcasting read ID.
                            mDataRow("ProductionPlanTemplateLineId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If
                        If "ConcurTimeStamp".Length > 0 Then
                            ' Stores the timestamp re-read after the write, so the next update's
                            ' WHERE match and IsTimeStampCurrent agree with the database.
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        End If
                        ' Audit runs before AcceptChanges, while the row still holds both its
                        ' original and proposed versions.
                        SaveRecordAudit(saveAction)
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(saveAction, ID)
                        End If
                        ' OldId now equals the saved key, so the next update targets this row. For
                        ' an insert it moves from 0 to the new identity.
                        OldId = ID
                        mbIsNew = False

                        methodResultSave.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        methodResultSave = New MethodResult("Error Saving Production Plan Template Line", ex)
                    End Try
                    methodResult = methodResultSave
                End If

        End Select
        Return methodResult

    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        ' Syncs the products linked to one template from a checked list. Locally, each checked
        ' product id gets a new line unless one already exists, and each unchecked id that has a
        ' line is deleted with EnforceDelete set. The first failing save or delete returns its
        ' result and later ids are not processed. No transaction is opened here, so earlier ids
        ' stay saved unless mDbTransaction covers them.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CeresClient, ISystemArguments.ClientTypeIndex.RestClient
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return methodResult

            Case Else

                ' parentId and each array element are converted implicitly, so a non-numeric value
                ' throws InvalidCastException rather than producing a failed result.
                Dim intParentId As Integer = parentId

                Dim filterArgs = New FilterArguments
                With filterArgs
                    For idx As Integer = 0 To checkedValues.Length - 1
                        Dim intChildId As Integer = checkedValues(idx)
                        .ClearFilterParameters()
                        .ProductionPlanTemplateId("=") = intParentId
                        .ProductId("=") = intChildId
                        If Not RecordExists(filterArgs) Then
                            ' AddNew replaces this object's current row, so any record loaded into
                            ' the instance before the call is discarded. Each insert reuses the
                            ' same instance and is saved without broadcasting.
                            Me.AddNew()
                            Me.ProductionPlanTemplateId = intParentId
                            Me.ProductId = intChildId

                            Dim methodResult = Me.SaveRecord(False)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return methodResult
                            End If
                        End If
                    Next
                    For idx As Integer = 0 To unCheckedValues.Length - 1
                        Dim intChildId As Integer = unCheckedValues(idx)
                        .ClearFilterParameters()
                        .ProductionPlanTemplateId("=") = intParentId
                        .ProductId("=") = intChildId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays set on this instance after the method returns,
                            ' so later deletes through this object are enforced as well.
                            Me.EnforceDelete = True
                            Dim methodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return methodResult
                            End If
                        End If

                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                     ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        ' Picks insert or update from mbIsNew but sets parameter directions from bIsInsert.
        ' SaveRecord passes mbIsNew for both, which keeps the SQL and the timestamp parameter in
        ' agreement.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        ' Inserts the four writable columns. In the same batch it reads the identity created in
        ' this scope (SCOPE_IDENTITY) into @ReturnId and the new row's ConcurTimeStamp into
        ' @ConcurTimeStamp. The key, CreatedDateTime and ConcurTimeStamp are not in the column
        ' list.
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO " & TABLE_NAME & "(")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", ProductId")
        sql.Append(", Quantity")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @ProductionPlanTemplateId")
        sql.Append(", @ProductId")
        sql.Append(", @Quantity")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), " &
                   "@ConcurTimeStamp = ConcurTimeStamp " &
                   "FROM " & TABLE_NAME & " " &
                   "WHERE ProductionPlanTemplateLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        ' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause requires both the key
        ' and the timestamp the record was read with, and the trailing SELECT returns the row's
        ' new timestamp.
        sql.Append("UPDATE " & TABLE_NAME & " SET ")

        sql.Append(Me.SaveRecordUpdateSQLGet)

        sql.Append(" WHERE ProductionPlanTemplateLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, " &
                   "@ConcurTimeStamp = ConcurTimeStamp " &
                   "FROM " & TABLE_NAME & " " &
                   "WHERE ProductionPlanTemplateLineId=@WhereId")
        Dim myDbCommand = myDb.GetSqlStringCommand(sql.ToString)

        ' WhereId is bound from OldId rather than ID, so changing ID in memory does not retarget
        ' the update.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                                         ByVal myDbCommand As System.Data.Common.DbCommand, _
                                                         ByVal bIsInsert As Boolean)
        ' Binds the four column values by name to the @ placeholders used in both commands.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, ProductionPlanTemplateId)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The cast throws InvalidCastException if the database object creates a command that is
        ' not an SqlClient.SqlCommand.
        Dim myParam = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the timestamp is output only. On update it first supplies the WHERE match
            ' value and then receives the new value. ReturnId is output in both cases.
            myParam.Direction = ParameterDirection.Output
        Else
            myParam.Direction = ParameterDirection.InputOutput
            myParam.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        ' Collects every failing rule at once; an empty list means the record passes.
        Dim errors As New System.Collections.Generic.List(Of IValidateRecordResult)
        ' A value of 0 counts as unset. The ProductId column defaults to -1, so both 0 and
        ' -1 fail the product test.
        If ProductionPlanTemplateId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Production Plan Template must be specified."))
        End If
        If ProductId = 0 OrElse ProductId = -1 Then
            errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
        End If
        ' Only exactly 0 is rejected, so a negative quantity passes.
        If Quantity = 0 Then
            errors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Appends to the list from ValidateRecord, so a stale record is refused before any SQL
        ' runs.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Matches the key held in OldId together with the in-memory timestamp. The base overload
        ' with these arguments decides whether such a row still exists.
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Deletes one line. For local clients the order is: open the record, possibly stop early,
        ' run DeleteRecordOK, run DeleteChildren, execute the delete, mark RecordIsDeleted, audit
        ' and broadcast. value.Equals(0) only matches a boxed Integer 0, so a Long or string zero
        ' reaches OpenRecord, which rejects it. The provider path also receives EnforceDelete.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.CodingError,
                                    "Unable to delete " & Me.ClassNameAsWords & " & record where ProductionPlanTemplateLineId has not been specified.")
        End If
        Dim methodResult As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CeresClient, ISystemArguments.ClientTypeIndex.RestClient

                methodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return methodResult

            Case Else

                Try
                    methodResult = OpenRecord(value)

                    ' Returns Success without deleting when the opened record's DeletedDate is
                    ' before the server date and EnforceDelete is off. And does not short-circuit,
                    ' so GetServerDate runs even when OpenRecord failed; that failure is then
                    ' returned by the next check.
                    If methodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methodResult
                    End If

                    ' Passes True, so warnings are ignored here whatever the caller's
                    ' ignoreWarnings argument was.
                    methodResult = DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methodResult
                    End If

                    methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methodResult
                    End If

                    Dim filterArgs As New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                        Using myDbCommand = CreateDeleteDbCommand(filterArgs)
                            ' The affected-row count is not checked, so a row that is already gone
                            ' still ends in Success.
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With
                    MyBase.RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, such as another row still
                    ' referencing this line. It is turned into the foreign-key message from
                    ' CoreApplication.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If

                    Return New MethodResult("Error Deleting 'Production Plan Template Line' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' Nothing in this method sets the error or warning message, so locally the outcome depends
        ' on what the new MethodResult already holds. With ignoreWarnings set, only the error
        ' message is checked. For CeresClient and RestClient the provider decides, and a False
        ' return becomes CodingError.
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.CodingError)
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CeresClient, ISystemArguments.ClientTypeIndex.RestClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.CodingError
                End If
                Return methodResult

            Case Else

                With Me.ClassNameAsWords
                    If Len(methodResult.ErrorMessage) > 0 Then
                        Return methodResult
                    End If
                End With


                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult
                End If

                methodResult.Result = IMethodResult.MethodResultStatus.Success
                Return methodResult

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Delegates to the base helper with a fresh instance built from mSysArgs only, without
        ' this object's transaction.
        Return DeleteRecordsByIds(New ProductionPlanTemplateLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Uses a filter holding only the parameters the FilterArguments constructor adds, with no
        ' broadcasts and warnings not ignored.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' No child records are deleted; this always returns Success.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Production Plan Template Line", ex)
        End Try
    End Function


    Private Function GetDeleteFilterArguments() As FilterArguments
        ' With EnforceDelete set, the parameters added by the constructor are cleared before the
        ' caller adds its criterion. Otherwise the default deleted-date parameter stays and is
        ' combined with that criterion.
        Dim filterArgs As New FilterArguments

        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

    Public Function DeleteRecordsByProductionPlanTemplateId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every line of one template, or below every line of one product. Which
        ' deleted-date criterion applies depends on EnforceDelete, through
        ' GetDeleteFilterArguments.
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.ProductionPlanTemplateId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.ProductId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' Opens a separate copy of the record, clears its DeletedDate, saves it, then passes
        ' ReActivateChildRecords a time one minute before the old deleted date. Example: a line
        ' deleted at 10:30 hands 10:29 to the children. An open or save failure throws
        ' ApplicationException with the result's message before any child work, and this object's
        ' own row is not changed.
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        Dim templateLine As New ProductionPlanTemplateLine(mSysArgs, mDbTransaction)

        Dim methodResult = templateLine.OpenRecord(value)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If

        Dim originalDeletedDate As Date = templateLine.DeletedDate.AddMinutes(-1)
        templateLine.DeletedDate = Constants.EmptyDateValue
        methodResult = templateLine.SaveRecord()
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Empty: there are no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub


    Public Function ProductionPlanTemplateLines() As IQueryable(Of ProductionPlanTemplateLine)
        ' Loads every line that matches a default FilterArguments.
        Return ProductionPlanTemplateLines(New FilterArguments)
    End Function

    Private Function ProductionPlanTemplateLines(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductionPlanTemplateLine)
        ' Runs one query for all columns, then builds a separate instance per row through
        ' OpenRecordByDataRow, sharing mSysArgs and the transaction. The IQueryable wraps an
        ' in-memory array, so further LINQ operators run in memory rather than as SQL. No order is
        ' given, so rows come back in whatever order the database returns.
        Dim lines As New List(Of ProductionPlanTemplateLine)

        Dim sql As String = "SELECT  ProductionPlanTemplateLineId, ProductionPlanTemplateId, ProductId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
        Dim orderBy As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, _
                                                            filterArgs, sql, orderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim row As System.Data.DataRow
        Dim templateLine As ProductionPlanTemplateLine

        For Each row In datTable.Rows
            templateLine = New ProductionPlanTemplateLine(mSysArgs, mDbTransaction)
            templateLine.OpenRecordByDataRow(row)
            lines.Add(templateLine)
        Next

        Return lines.ToArray.AsQueryable

    End Function


    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote client types delegate the whole call. Locally only an empty OptionalStringArgument is
    ''' accepted, and a Nothing string compares equal to "" in VB. That case gives the LIST_SQL
    ''' listing with the filter's WHERE and the default order; any other value throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sql As String
        Dim defaultOrder As String
        Dim orderBy As String

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CeresClient, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        defaultOrder = LIST_SQL_ORDER_BY
                        orderBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, _
                                                                    filterArgs, sql, whereSql, defaultOrder, orderBy)
                    ListAsDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Combo source with the line id as ID and the parent template code as display text, sorted by
    ''' code. The LEFT OUTER JOIN keeps lines whose template row is missing, with a null display
    ''' value. This overload does not branch on client type.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sql As String
        Dim defaultOrder As String
        Dim orderBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                orderBy = ""
                defaultOrder = ""
                sql = "SELECT  [dbo].[ProductionPlanTemplateLine].ProductionPlanTemplateLineId As [ID], [dbo].[ProductionPlanTemplate].ProductionPlanTemplateCode AS [Production Plan Template]" _
                      & " FROM " & TABLE_NAME & " " _
                    & " LEFT OUTER JOIN [dbo].[ProductionPlanTemplate] ON [dbo].[ProductionPlanTemplateLine].ProductionPlanTemplateId = [dbo].[ProductionPlanTemplate].ProductionPlanTemplateId"
                defaultOrder = " ORDER BY dbo.ProductionPlanTemplate.ProductionPlanTemplateCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, whereSql, defaultOrder, orderBy)

    End Function

    ''' <summary>
    ''' Performs the test using the mapped database fields.
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As DataRow) As Boolean
        Dim fieldNames As String() = {}
        ' The base GetMappedFieldNames fills the empty array, and the uniqueness test then uses
        ' only that column list.
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim defaultOrder As String = String.Empty
        Return FetchList(filterArgs, defaultOrder)
    End Function

    ''' <summary>
    ''' Grid list that shows template code and product description beside their ids. The INNER JOINs
    ''' drop any line whose template or product row is missing. A Nothing filter is replaced by a
    ''' new FilterArguments, so the constructor's deleted-date parameter applies. orderBySql is
    ''' passed through together with an empty orderBy.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sql As String
        Dim orderBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT [dbo].[ProductionPlanTemplateLine].ProductionPlanTemplateLineId AS [ID]" _
                    & ", [dbo].[ProductionPlanTemplate].ProductionPlanTemplateId" _
                    & ", [dbo].[ProductionPlanTemplate].ProductionPlanTemplateCode AS [Production Plan Template]" _
                    & ", [dbo].[Product].ProductId" _
                    & ", [dbo].[Product].ProductDescription AS [Product]" _
                    & ", [dbo].[ProductionPlanTemplateLine].Quantity AS [Quantity]" _
                    & ", [dbo].[ProductionPlanTemplateLine].DeletedDate AS [Deleted Date]" _
                    & ", [dbo].[ProductionPlanTemplateLine].ConcurTimeStamp AS [Concur Time Stamp]" _
                    & " FROM " & TABLE_NAME & " " _
                    & " INNER JOIN dbo.[ProductionPlanTemplate] ON [dbo].[ProductionPlanTemplateLine].[ProductionPlanTemplateId] = dbo.[ProductionPlanTemplate].[ProductionPlanTemplateId]" _
                    & " INNER JOIN dbo.[Product] ON [dbo].[ProductionPlanTemplateLine].[ProductId] = dbo.[Product].[ProductId]"
                orderBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sql, whereSql, orderBySql, orderBy)

    End Function

    ''' <summary>
    ''' No named data sets are defined locally: any fetchName throws SystemException, while remote
    ''' client types pass it to the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CeresClient, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Same pattern: locally no operation name is recognised, so errmsg is set and False is
    ''' returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.CeresClient, ISystemArguments.ClientTypeIndex.RestClient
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
    ''' Data-set variant of the same dispatch; locally every name is reported back in errMsg as
    ''' unsupported.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CeresClient, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

#Region "Dataset Fetch Methods"

    Public Function ListAsProductionPlanTemplateLines() As List(Of ProductionPlanTemplateLine)
        ' Passes Nothing as the filter straight to Data.CreateCommand. Unlike
        ' ProductionPlanTemplateLines, no FilterArguments object is created, so its default
        ' deleted-date parameter is not added.
        Return ListAsProductionPlanTemplateLines(Nothing)
    End Function

    Private Function ListAsProductionPlanTemplateLines(ByVal filterArgs As IFilterArguments) As List(Of ProductionPlanTemplateLine)
        ' Same per-row loading as ProductionPlanTemplateLines, but it returns the List itself, so
        ' callers can add or remove items.
        Dim lines As New List(Of ProductionPlanTemplateLine)

        Dim sql As String = "SELECT " _
                            & " ProductionPlanTemplateLineId" _
                            & ", ProductionPlanTemplateId" _
                            & ", ProductId" _
                            & ", Quantity" _
                            & ", DeletedDate" _
                            & ", CreatedDateTime" _
                            & ", ConcurTimeStamp" _
                            & " FROM " & TABLE_NAME

        Dim defaultOrder As String = ""
        Dim datTable As DataTable
        Using dbCommand = Data.CreateCommand(mDb, mDbTransaction, _
                                                            filterArgs, sql, defaultOrder)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Dim row As System.Data.DataRow
        Dim templateLine As ProductionPlanTemplateLine

        For Each row In datTable.Rows
            templateLine = New ProductionPlanTemplateLine(mSysArgs, mDbTransaction)
            templateLine.OpenRecordByDataRow(row)
            lines.Add(templateLine)
        Next

        Return lines

    End Function

    Public Function ProductionPlanTemplateLinesByProductionPlanTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanTemplateLine)
        ' Lines of one template whose DeletedDate is on or after the given date, on top of what
        ' the FilterArguments constructor adds. The ByX variants that follow differ only in the
        ' criterion and in the shape returned: IQueryable, DataTable, List or combo table.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductionPlanTemplateId("=") = value
        Return ProductionPlanTemplateLines(filterArgs)
    End Function

    Public Function ListAsDataTableByProductionPlanTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductionPlanTemplateId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductionPlanTemplateLinesByProductionPlanTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductionPlanTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductionPlanTemplateId("=") = value
        Return ListAsProductionPlanTemplateLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByProductionPlanTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductionPlanTemplateId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    Public Function ProductionPlanTemplateLinesByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanTemplateLine)
        ' Same as the template variants, but keyed on ProductId.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ProductionPlanTemplateLines(filterArgs)
    End Function

    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductionPlanTemplateLinesByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductionPlanTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsProductionPlanTemplateLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    Public Function ProductionPlanTemplateLinesByDeletedDate(ByVal value As Date) As IQueryable(Of ProductionPlanTemplateLine)
        ' Only a DeletedDate lower bound, with no parent criterion.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ProductionPlanTemplateLines(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductionPlanTemplateLinesByDeletedDate(ByVal value As Date) As List(Of ProductionPlanTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsProductionPlanTemplateLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    Public Function RecordCountByProductionPlanTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        ' Counts through the base RecordCount, using the same criteria as the matching list
        ' variants.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductionPlanTemplateId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


#End Region

    Public Sub New()
        ' Each constructor passes straight to the base; the per-class setup lives in NewCommon.
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' Sets the readable class name used in messages such as the delete error, and marks the
        ' class as using DeletedDate for soft deletes.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ProductionPlanTemplateLine.ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' The open query comes from FieldNames.OpenRecordSelect, whose column list must match
        ' mDataTableInit.
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' The getter converts the current row into a dictionary. The setter creates a row
            ' first if there is none, copies the values in and then derives state from the data:
            ' OldId takes the incoming key, mbIsNew is true only for key 0, and RecordIsDeleted
            ' follows DeletedDate. Example: a dictionary with key 42 leaves the object ready to
            ' update row 42, while a DBNull key makes the CInt throw.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            mbIsNew = (CInt(mDataRow("ProductionPlanTemplateLineId")) = 0)
            Me.RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        ' Defines the in-memory row layout, and the defaults matter. Key 0 marks a new record.
        ' ProductId -1 is rejected by ValidateRecord and makes Product return a blank object.
        ' Quantity 0 fails validation. DeletedDate starts at the empty marker. CreatedDateTime has
        ' no default, so it is DBNull until AddNew or a load sets it.
        mDataTable = New DataTable
        With mDataTable

            Dim col As DataColumn
            col = New DataColumn("ProductionPlanTemplateLineId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("ProductId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("Quantity", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With

    End Sub


    ''' <summary>
    ''' Typed criteria for this table. Each setter records the column, DbType, value and operator
    ''' through SetFilter, with the operator defaulting to "=". Each getter reads the stored value
    ''' back, passing 0 or Nothing as the fallback.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

        ''' <summary>
        ''' Filter the Production Plan Template Lines Id.
        ''' </summary>
        ''' <param name="arithOperator"></param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductionPlanTemplateLineId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductionPlanTemplateLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductionPlanTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ProductionPlanTemplateId = GetFilterValue(Of Integer)(TABLE_NAME, ProductionPlanTemplateLine.DISPLAY_FIELDNAME, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, ProductionPlanTemplateLine.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ProductId = GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Quantity = GetFilterValue(Of Integer)(TABLE_NAME, "Quantity", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                DeletedDate = GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                CreatedDateTime = GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on CreatedDateTime through SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ConcurTimeStamp = GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Every new filter starts with the default deleted-date parameter, so every query or
            ' delete built from a fresh filter has it in place.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    Public Class FieldNames

        ''' <summary>
        ''' Id and ProductionPlanTemplateLineId name the same key column.
        ''' </summary>
        Public Const Id As String = "ProductionPlanTemplateLineId"
        Public Const ProductionPlanTemplateLineId As String = "ProductionPlanTemplateLineId"
        Public Const ProductionPlanTemplateId As String = "ProductionPlanTemplateId"

        Public Const ProductId As String = "ProductId"
        Public Const Quantity As String = "Quantity"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The column order here matches ToArray and mDataTableInit. A new column must be added to
        ''' all three, and to GetPropertysFieldName and the insert command if it is to be filterable
        ''' and saved.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " _
            & " ProductionPlanTemplateLineId" _
            & ", ProductionPlanTemplateId" _
            & ", ProductId" _
            & ", Quantity" _
            & ", DeletedDate" _
            & ", CreatedDateTime" _
            & ", ConcurTimeStamp" _
            & " FROM " & TABLE_NAME


        Public Shared Function ToArray() As String()
            ' Returns a new array on each call, so callers may modify it.
            Return New String() {"ProductionPlanTemplateLineId",
            ProductionPlanTemplateId, ProductId, Quantity,
            DeletedDate, CreatedDateTime, ConcurTimeStamp
        }
        End Function

    End Class

End Class
