''' <summary>
''' Links one production plan to one grader. Saves use optimistic concurrency on ConcurTimeStamp
''' and deletion is tracked in DeletedDate. DotNetClient and Samba clients go through
''' DalvaVanProvider, and all other client types run SQL directly.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class ProductionPlanToGrader
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Class data "

    Public Const DISPLAY_FIELDNAME As String = "ProductionPlanId"
    ''' <summary>
    ''' This is the readable class name that NewCommon copies into ClassNameAsWords, which then
    ''' appears in the open, delete and reactivate error messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Production Plan To Grader"
    ''' <summary>
    ''' Every FilterArguments property keys its filter with this table name, and the SQL text built
    ''' in this class names the same table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductionPlanToGrader]"

    ''' <summary>
    ''' This cached related object is filled on first read of the ProductionPlan property and
    ''' reloaded whenever the cached ID no longer matches ProductionPlanId.
    ''' </summary>
    Private _productionPlan As ProductionPlan
    ''' <summary>
    ''' This cache works like _productionPlan but follows GraderId for the Grader property.
    ''' </summary>
    Private _grader As Grader

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this text as a validation error on ConcurTimeStamp when
    ''' IsTimeStampCurrent returns False, so the save stops before any SQL is sent.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Only the local branch of ListAsDataTable uses this query. It aliases ProductionPlanId as
    ''' [Production Plan], so callers of that list see the column under that caption.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductionPlanToGraderId, ProductionPlanId As [Production Plan] FROM [dbo].[ProductionPlanToGrader]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductionPlanId"

    ''' <summary>
    ''' The base class calls this to get filters bound to this table's columns. Each new
    ''' FilterArguments also carries the default DeletedDate parameter added in its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' This maps a property name from a filter expression to its column name. Only the listed
    ''' properties can be used. ID maps to the key column ProductionPlanToGraderId.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "ProductionPlanToGraderId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "GraderId" : Return "GraderId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            ' Any other name, such as the ProductionPlan or Grader navigation properties, raises
            ' NotSupportedException instead of producing SQL.
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overloads Overrides Function ToString() As string
        ' The text is just the plan id. For example, a link with ProductionPlanId 42 prints as
        ' "42".
        Return Me.UniqueDescription()
    End Function

    ''' <summary>
    ''' This builds the description from ProductionPlanId alone. GraderId is not part of it, so two
    ''' links to the same plan describe themselves identically.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As Text.StringBuilder = New Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.ProductionPlanId.ToString)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ProductionPlanToGraderId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ProductionPlanToGraderId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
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
    ''' The key is read from and written to the backing DataRow. OldId, not this value, is what the
    ''' UPDATE command uses to find the row.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            ' A DBNull key reads as 0, which OpenRecord and SaveRecord's mbIsNew logic treat as
            ' "no record yet".
            If IsDBNull(Me.mDataRow("ProductionPlanToGraderId")) Then
                Return 0
            Else
                Return Me.mDataRow("ProductionPlanToGraderId")
            End If
        End Get
        Set(value As Object)
            ' Both Nothing and DBNull are stored as DBNull. The getter then reports 0 for either.
            If value Is Nothing OrElse IsDBNull(value) Then
                Me.mDataRow("ProductionPlanToGraderId") = DBNull.Value
            Else
                Me.mDataRow("ProductionPlanToGraderId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the foreign key to the production plan. ValidateRecord rejects 0, and the data table
    ''' defaults it to 0, so a new row must have it set before saving.
    ''' </summary>
    <Global.System.ComponentModel.DisplayName("Production Plan"),
     Global.Torvovia.Interfaces.RadPropertyKey("[dbo].[ProductionPlanToGrader]", "ProductionPlanId"),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Production Plan is required"),
     System.ComponentModel.DataAnnotations.UIHint("DDLProductionPlans"),
     Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
    Public Property ProductionPlanId() As Integer
        Get
            ' CInt on the stored value throws if the column holds DBNull. AddNew and
            ' mDataTableInit give it a default of 0, so that only happens with rows loaded that
            ' way.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            Me.mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' This lazily loads the related plan through the same sysArgs and transaction, so the read
    ''' takes part in any open transaction.
    ''' </summary>
    Public ReadOnly Property ProductionPlan() As ProductionPlan
        Get
            ' On first use a blank plan is created with AddNew, so the ID comparison below has
            ' something to compare against.
            If _productionPlan Is Nothing Then
                _productionPlan = New ProductionPlan(mSysArgs, mDbTransaction)
                _productionPlan.AddNew()
            End If
            With _productionPlan
                ' The plan is reloaded only when the cached ID differs from ProductionPlanId.
                ' Setting ProductionPlanId from 5 to 7 makes the next read open record 7.
                If CInt(.ID) <> ProductionPlanId Then
                    ' A value of -1 means "no plan chosen" and gives a blank new plan instead of a
                    ' database lookup.
                    If ProductionPlanId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(ProductionPlanId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so the next read starts over
                            ' with a fresh instance rather than the failed one.
                            _productionPlan = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productionPlan
        End Get
    End Property

    ''' <summary>
    ''' This is the foreign key to the grader. mDataTableInit defaults it to -1, which the Grader
    ''' property treats as "no grader". ValidateRecord only rejects 0, so an untouched new row
    ''' passes that check with -1.
    ''' </summary>
    <Global.System.ComponentModel.DisplayName("Grader"),
     Global.Torvovia.Interfaces.RadPropertyKey("[dbo].[ProductionPlanToGrader]", "GraderId"),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Grader is required"),
     System.ComponentModel.DataAnnotations.UIHint("DDLGraders"),
     Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
    Public Property GraderId() As Integer
        Get
            Return CInt(mDataRow("GraderId"))
        End Get
        Set(ByVal value As Integer)
            Me.mDataRow("GraderId") = value
        End Set
    End Property

    ''' <summary>
    ''' This mirrors ProductionPlan for GraderId: create a blank grader once, reload it when the IDs
    ''' differ, use AddNew for -1, and clear the cache and throw if the open fails.
    ''' </summary>
    Public ReadOnly Property Grader() As Grader
        Get
            If _grader Is Nothing Then
                _grader = New Grader(mSysArgs, mDbTransaction)
                _grader.AddNew()
            End If
            With _grader
                If CInt(.ID) <> GraderId Then
                    If GraderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(GraderId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _grader = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _grader
        End Get
    End Property

    ''' <summary>
    ''' This is the soft-delete marker. Constants.EmptyDateValue means "not deleted", and any other
    ''' value marks the record deleted through RecordIsDeleted.
    ''' </summary>
    <Global.System.ComponentModel.DisplayName("Deleted Date"),
     Global.Torvovia.Interfaces.RadPropertyKey("[dbo].[ProductionPlanToGrader]", "DeletedDate"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(Me.mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' An unset Date (Nothing, Date.MinValue) is stored as EmptyDateValue, so clearing the
            ' property and assigning EmptyDateValue have the same effect.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is derived here on every assignment. Setting a real date flags the
            ' record deleted, and setting EmptyDateValue or Nothing clears the flag.
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            Me.mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' This is read-only because only AddNew sets the column, to the local clock. The INSERT does
    ''' not send this column.
    ''' </summary>
    <Global.System.ComponentModel.DisplayName("Created Date Time"),
     Global.Torvovia.Interfaces.RadPropertyKey("[dbo].[ProductionPlanToGrader]", "CreatedDateTime"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get

            ' A DBNull column returns Nothing, which for Date is Date.MinValue, rather than
            ' throwing in CDate.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' This holds the row version used for optimistic concurrency. The UPDATE matches it in its
    ''' WHERE clause, and both INSERT and UPDATE read the new value back into the row.
    ''' </summary>
    <Global.System.ComponentModel.DisplayName("Concur Time Stamp"),
     Global.Torvovia.Interfaces.RadPropertyKey("[dbo].[ProductionPlanToGrader]", "ConcurTimeStamp"),
     System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            Me.mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' This resets the object to an unsaved record. The next SaveRecord takes the INSERT path
    ''' because mbIsNew is True.
    ''' </summary>
    Public Overrides Sub AddNew()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow()
        ' The row gets its creation time from the local clock, and DeletedDate starts as
        ' EmptyDateValue, so the new record counts as not deleted.
        Me.mDataRow("CreatedDateTime") = DateTime.Now
        Me.mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' This keeps every field value but zeroes the key and marks the object new, so the next save
    ''' inserts a copy. The copied ConcurTimeStamp is not sent on that insert because the parameter
    ''' is output-only there.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow("ProductionPlanToGraderId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means "no id" and gives False without a query. Any other value goes through CInt and
    ''' becomes an Id equality filter checked by the base RecordExists.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim fa As FilterArguments = New FilterArguments
            With fa
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(fa)
        End If
    End Function

    ''' <summary>
    ''' The template row comes from a fresh instance's table, so it carries the defaults from
    ''' mDataTableInit (GraderId -1, DeletedDate EmptyDateValue) and the field list from FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dr As System.Data.DataRow = (New ProductionPlanToGrader(mSysArgs, mDbTransaction)).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub


    ''' <summary>
    ''' The code lookup is left entirely to the base class, with the result typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' This opens one record by key through a filter on Id.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        ' An id of 0 fails at once without a query, which keeps a blank or new object from trying
        ' to load itself.
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim fa As FilterArguments = New FilterArguments
            With fa
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(fa)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' This is the main save path. It chooses CREATE or UPDATE once from mbIsNew, so the audit
    ''' entry and the broadcast event agree with the SQL that actually ran.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim methodResult As New Torvovia.Core.MethodResult
        Dim eventType As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eventType = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.CREATE
        Else
            eventType = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.UPDATE
        End If

        Select Case mSysArgs.ClientType
            ' For these client types the whole save goes to DalvaVanProvider. No local
            ' validation, concurrency check or audit runs here, and the event is raised only
            ' when the provider reports success.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DotNetClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Samba
                Dim result As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(eventType, Me.ID)
                    End If
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return result
            Case Else

                ' The flag is cleared up front and set again only when the write affects no rows,
                ' so callers can tell a concurrency miss apart from other failures.
                Me.ReOpenRequired = False

                ' Field checks run first, then the database stamp check adds to the same list, so
                ' a single result can report all the problems together.
                Dim errorList As List(Of Torvovia.Interfaces.IValidateRecordResult) = Me.ValidateRecord()
                ValidateRecordUsingDatabase(errorList)

                ' Any error stops the save before SQL is sent and returns the whole list inside
                ' the MethodResult.
                If errorList.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(errorList)
                End If

                ' An object with no changes reports Success without touching the database,
                ' auditing or broadcasting.
                If Not Me.HasChanges Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    Dim sqlCommand As System.Data.Common.DbCommand

                    ' The command depends on mbIsNew. A new object gets an INSERT with output
                    ' parameters, and an existing one gets an UPDATE keyed on OldId and the
                    ' current ConcurTimeStamp.
                    sqlCommand = Me.SaveRecordDbCommandCreate(Me.mDb, mbIsNew)
                    ' When no row is affected, the UPDATE's stamp or id did not match, so the
                    ' object is marked for reopening and FailedSaveNoRowsAffected is returned
                    ' instead of an exception.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand) = 0 Then
                        Me.ReOpenRequired = True
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedSaveNoRowsAffected)
                    End If

                    ' After an insert, the identity value returned in @ReturnId becomes the key,
                    ' so ID and OldId point at the new row.
                    If mbIsNew Then
                        Me.mDataRow("ProductionPlanToGraderId") = CInt(Me.mDb.GetParameterValue(sqlCommand, "ReturnId"))
                    End If

                    ' The test is on a non-empty literal, so the new row version from the database
                    ' is always copied back. Without it, the next UPDATE would compare against the
                    ' old stamp and affect no rows.
                    If ("ConcurTimeStamp").Length > 0 Then
                        Me.mDataRow("ConcurTimeStamp") = Me.mDb.GetParameterValue(sqlCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs after the key and stamp are refreshed, so it records the
                    ' saved values.
                    Me.SaveRecordAudit(eventType)

                    ' Pending DataRow changes are accepted only after the audit, so the audit can
                    ' still see what changed.
                    Me.mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Me.Broadcast(eventType, Me.ID)
                    End If

                    ' OldId tracks the saved key, and the next UPDATE uses it as @WhereId.
                    ' Clearing mbIsNew makes later saves take the UPDATE path.
                    Me.OldId = Me.ID
                    Me.mbIsNew = False

                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    methodResult = New Torvovia.Core.MethodResult("Error Saving Production Plan To Grader", ex)
                End Try
                Return methodResult
        End Select

    End Function

    ''' <summary>
    ''' This syncs the grader links for one production plan. Each id in checkedValues gets a link
    ''' row if missing, and each id in unCheckedValues has its link removed. The object's own row is
    ''' reused as a scratch record.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DotNetClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Samba
                Dim result As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return result
            Case Else
                Dim itemId As Integer
                Dim fa As FilterArguments
                itemId = CInt(parentId)
                fa = New FilterArguments
                With fa
                    Dim i As Integer
                    ' The loop stops at the first failed save and returns that result. Links
                    ' inserted earlier in this call are not undone here.
                    For i = 0 To checkedValues.Length - 1
                        itemId = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()
                        .ProductionPlanId("=") = CInt(parentId)
                        .GraderId("=") = itemId
                        ' The existence check matches on plan and grader together, so a pair that
                        ' already exists is not inserted twice.
                        If Not RecordExists(fa) Then
                            Me.AddNew()
                            Me.ProductionPlanId = CInt(parentId)
                            Me.GraderId = itemId
                            ' Events are not broadcast for each inserted link (broadCastEvents
                            ' False). AddNew just above replaced this object's row, so the object
                            ' ends up holding the last inserted link.
                            Dim methodResult As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)
                            If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return methodResult
                            End If
                        End If
                    Next
                    ' Removal works by filter rather than by key, so every row matching the plan
                    ' and grader pair is removed in one call.
                    For i = 0 To unCheckedValues.Length - 1
                        itemId = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .ProductionPlanId("=") = CInt(parentId)
                        .GraderId("=") = itemId
                        If RecordExists(fa) Then
                            ' EnforceDelete is set before the delete and is left True on this
                            ' instance after the loop.
                            Me.EnforceDelete = True
                            Dim methodResult As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(fa, False, True)
                            If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return methodResult
                            End If
                        End If
                    Next
                End With
                ' Success is returned only when every insert and delete above succeeded. Empty
                ' arrays give Success with no database writes.
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE choice comes from mbIsNew. bIsInsert only decides the direction of the
    ''' ConcurTimeStamp parameter, so callers must pass a value that agrees with mbIsNew.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' The insert writes only ProductionPlanId, GraderId and DeletedDate. The key and row version
    ''' are produced by the database and read back through output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As Text.StringBuilder = New Text.StringBuilder
        sql.Append("INSERT INTO [dbo].[ProductionPlanToGrader](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", GraderId")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @ProductionPlanId")
        sql.Append(", @GraderId")
        sql.Append(", @DeletedDate")
        ' The appended SELECT returns the new identity in @ReturnId and the freshly generated
        ' ConcurTimeStamp of that same row, in the same round trip.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductionPlanToGrader] WHERE ProductionPlanToGraderId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet in the base class. The WHERE clause adds the
    ''' concurrency guard.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New Text.StringBuilder
        sql.Append("UPDATE [dbo].[ProductionPlanToGrader] SET ")
        sql.Append(Me.SaveRecordUpdateSQLGet)
        ' Matching on ConcurTimeStamp as well as the key means an edit made by someone else since
        ' the load updates nothing. SaveRecord reports that as FailedSaveNoRowsAffected.
        sql.Append(" WHERE ProductionPlanToGraderId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductionPlanToGrader] WHERE ProductionPlanToGraderId=@WhereId")
        Dim ret As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' The row is found by OldId, not ID, so the stored key of the loaded record is what gets
        ' updated.
        myDb.AddInParameter(ret, "WhereId", DbType.Int32, Me.OldId)
        Return ret
    End Function

    ''' <summary>
    ''' The parameter names must match the @-names in the INSERT text and in SaveRecordUpdateSQLGet:
    ''' ProductionPlanId, GraderId, DeletedDate, ConcurTimeStamp and ReturnId.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.ProductionPlanId)
        myDb.AddInParameter(myDbCommand, "GraderId", DbType.Int32, Me.GraderId)
        ' DeletedDate is always sent, so a record that has not been deleted is written with
        ' EmptyDateValue rather than NULL.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        ' This cast requires the command to be a SqlClient command, so this save path works only
        ' with a SQL Server database object.
        Dim myParameter As System.Data.SqlClient.SqlParameter
        myParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp is output-only because the database creates it. On update it is
        ' input-output, carrying the loaded stamp for the WHERE clause and returning the new one.
        If bIsInsert Then
            myParameter.Direction = ParameterDirection.Output
        Else
            myParameter.Direction = ParameterDirection.InputOutput
            myParameter.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is filled by both statements, with SCOPE_IDENTITY() on insert and @WhereId on
        ' update, so SaveRecord can read it in either case.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' These are checks that need no database. Only the value 0 counts as missing for either id,
    ''' and both errors can be returned together.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If Me.ProductionPlanId = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Production Plan must be specified."))
        End If
        ' GraderId defaults to -1 in mDataTableInit, so this check catches only an explicit 0.
        If Me.GraderId = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("GraderId", "Grader must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' This check needs a database round trip. It is Overridable, so a subclass can add more
    ''' database-backed rules to the same error list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' This compares the loaded row version with the stored one by querying for a row with both
    ''' OldId and the current ConcurTimeStamp.
    ''' </summary>
    Public Overloads Overrides Function IsTimeStampCurrent() As Boolean
        If ("ConcurTimeStamp").Length = 0 Then
            Return True
        Else
            ' The literal check above is never zero length, so this query always runs. The base
            ' IsTimeStampCurrent(fa) decides the result from the filter.
            Dim fa As FilterArguments = New FilterArguments
            With fa
                .ClearFilterParameters()
                .Id("=") = CInt(Me.OldId)
                .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(fa)
        End If
    End Function

    ''' <summary>
    ''' This deletes one record by key. Remote client types hand the whole delete to
    ''' DalvaVanProvider. Locally it opens, checks, deletes children, runs the delete command,
    ''' audits and broadcasts, in that order.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The guard compares with a boxed Integer 0, so it fires for an Integer id of 0 and fails
        ' before anything is opened.
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where ProductionPlanToGraderId has not been specified.")
        Else
            Dim result As Torvovia.Interfaces.IMethodResult
            Select Case mSysArgs.ClientType
                Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DotNetClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Samba
                    result = New Torvovia.Core.MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                        If broadCastEvents Then
                            ' This path broadcasts value, the id that was passed in.
                            Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DELETE, value)
                        End If
                        result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                    Else
                        result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataProviderError
                    End If
                    Return result
                Case Else
                    Try
                        ' Open a record
                        result = Me.OpenRecord(value)

                        ' After a successful open, a record whose DeletedDate is earlier than the
                        ' server date is reported as Success without running the delete command,
                        ' unless EnforceDelete is set. The server date is read inside the same
                        ' transaction.
                        If result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                        End If

                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If

                        ' The permission or warning check runs after the record is opened and
                        ' before any change. It is called with ignoreWarnings True, not the
                        ' caller's value.
                        result = Me.DeleteRecordOK(value, True)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If

                        ' Children are handled before the row itself, so a failing child delete
                        ' stops the process with this row untouched.
                        result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If

                        Dim fa As FilterArguments = New FilterArguments
                        With fa
                            .ClearFilterParameters()
                            .Id("=") = CInt(value)
                        End With

                        ' The command comes from the base CreateDeleteDbCommand with an Id filter,
                        ' and the command object is disposed when the block ends.
                        Using myDbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(fa)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using

                        ' The in-memory flag is set after the command runs, so a SQL exception
                        ' leaves it unchanged.
                        Me.RecordIsDeleted = True

                        Me.DeleteRecordAudit()

                        If broadCastEvents Then
                            Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DELETE, value)
                        End If

                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    Catch ex As Exception
                        If TypeOf ex Is System.Data.SqlClient.SqlException Then
                            ' SqlExceptions with this Number get their message rewritten by
                            ' CreateForeignKeyConstraintErrorMessage. Every other exception,
                            ' including other SQL errors, gets the generic delete message.
                            If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                                Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            End If
                        End If
                        Return New Torvovia.Core.MethodResult("Error Deleting '" & Me.ClassNameAsWords & "' Record: " & ex.Message, ex)
                    End Try
            End Select
        End If
    End Function

    ''' <summary>
    ''' This decides whether a delete may go ahead. Remote client types ask DalvaVanProvider, which
    ''' can fill both error and warning messages.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DotNetClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Samba
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                ' On the local path the result starts as Failed with no messages, so the error and
                ' warning checks below find nothing to report.
                Dim pc As String = Me.ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If
                ' With ignoreWarnings the answer is Success straight away. Otherwise it is Success
                ' only when no warning message is present.
                If ignoreWarnings Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                End If
                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                ' Validation of the delete was successful!
                result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

                Return result
        End Select
    End Function

    ''' <summary>
    ''' The fresh instance given to the base is built from mSysArgs alone, without this object's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New ProductionPlanToGrader(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A new FilterArguments holds only the default DeletedDate parameter from its constructor, so
    ''' the base delete covers whatever that parameter selects. It runs without events and without
    ''' ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim fa As FilterArguments = New FilterArguments()
        Return DeleteRecordsByFilterArguments(fa, False, False)
    End Function

    ''' <summary>
    ''' This table has no child records here, so the method always returns Success. DeleteRecord
    ''' still calls it to keep the delete order in one place.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Production Plan To Grader", ex)
        End Try
    End Function

    ''' <summary>
    ''' This builds the filter used by the DeleteRecordsBy methods.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        GetDeleteFilterArguments = New FilterArguments()
        ' With EnforceDelete set, the parameters are cleared, including the default DeletedDate
        ' one from the constructor, so the foreign-key filter added next is the only condition.
        If EnforceDelete Then GetDeleteFilterArguments.ClearFilterParameters()
    End Function

    ''' <summary>
    ''' This removes every link for one plan through the base filter delete. EnforceDelete decides
    ''' whether the default DeletedDate parameter stays in the filter.
    ''' </summary>
    Public Function DeleteRecordsByProductionPlanId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim fa As FilterArguments
        fa = Me.GetDeleteFilterArguments
        fa.ProductionPlanId("=") = value
        Return Me.DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' This removes every link for one grader, using the same filter rules as
    ''' DeleteRecordsByProductionPlanId.
    ''' </summary>
    Public Function DeleteRecordsByGraderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim fa As FilterArguments
        fa = Me.GetDeleteFilterArguments
        fa.GraderId("=") = value
        Return Me.DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' This undeletes a soft-deleted link by clearing its DeletedDate and saving. It uses a
    ''' separate instance, so this object's own row is left unchanged. Failures throw
    ''' ApplicationException instead of returning a result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length > 0 Then
            ' The separate instance shares the transaction, so the reopen and save commit or roll
            ' back with the caller's work.
            Dim dat As ProductionPlanToGrader = New ProductionPlanToGrader(mSysArgs, mDbTransaction)
            Dim result As Torvovia.Interfaces.IMethodResult
            result = dat.OpenRecord(value)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ' The date passed on is one minute before the original deletion. For a link deleted at
            ' 10:30 the value is 10:29.
            Dim dtOrig As Date = dat.DeletedDate.AddMinutes(-1)
            ' Assigning EmptyDateValue also clears RecordIsDeleted through the property setter, so
            ' the save writes the link back as active.
            dat.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            result = dat.SaveRecord()
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If

            ReActivateChildRecords(value, dtOrig)
        End If
    End Sub

    ''' <summary>
    ''' There are no child records to reactivate for this class, so the date passed in by
    ''' ReActivateRecord is not used here.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' The parameterless form uses a new FilterArguments, so it carries the default DeletedDate
    ''' parameter. ListAsProductionPlanToGraders() passes Nothing instead.
    ''' </summary>
    Public Function ProductionPlanToGraders() As System.Linq.IQueryable(Of ProductionPlanToGrader)
        Return ProductionPlanToGraders(New FilterArguments())
    End Function

    ''' <summary>
    ''' This runs the full-column select with the given filter and wraps each row in its own
    ''' instance that shares this object's transaction. The query runs before the method returns,
    ''' and the LINQ surface is over the finished array.
    ''' </summary>
    Private Function ProductionPlanToGraders(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of ProductionPlanToGrader)
        Dim list As List(Of ProductionPlanToGrader) = New List(Of ProductionPlanToGrader)
        Dim dt As System.Data.DataTable
        Const SELECT_STATEMENT As String = "SELECT  ProductionPlanToGraderId, ProductionPlanId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductionPlanToGrader]"
        Dim sqlJoinClause As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SELECT_STATEMENT, sqlJoinClause)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        ' Each row is loaded through OpenRecordByDataRow rather than a separate query per record.
        For Each dr As System.Data.DataRow In dt.Rows
            Dim dat As ProductionPlanToGrader = New ProductionPlanToGrader(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(dr)
            list.Add(dat)
        Next
        Return list.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' This returns the grid list as a DataTable. Remote client types get it from DalvaVanProvider,
    ''' and the local path builds SQL from LIST_SQL and the filter.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DotNetClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Samba
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim listSql As String
                Dim listSqlJoinClause As String
                Dim listSQLOrderBy As String
                Dim listSqlWhere As String
                ' Only an empty OptionalStringArgument is supported. Any other value throws before
                ' any SQL is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        listSql = LIST_SQL
                        listSQLOrderBy = LIST_SQL_ORDER_BY
                        listSqlJoinClause = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from the filter's parameters and the command is built
                ' from the same filter, so the text and the parameter values come from one source.
                listSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, listSqlWhere, listSQLOrderBy, listSqlJoinClause)
                    ListAsDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' The combo list joins to ProductionPlan and Grader for readable names. Unlike FetchList it
    ''' uses LEFT OUTER JOIN, so a link whose plan or grader row is missing still appears with empty
    ''' names.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim listSql As String
        Dim listSQLOrderBy As String
        Dim listSqlJoinClause As String
        Dim listSqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSqlJoinClause = ""
                listSQLOrderBy = ""
                ' The key is returned as [ID], so combo controls bind on that column while showing
                ' the plan number and grader description.
                listSql = "SELECT  [dbo].[ProductionPlanToGrader].ProductionPlanToGraderId As [ID], [dbo].[ProductionPlan].ProductionPlanNumber AS [Production Plan], [dbo].[Grader].GraderDescription AS [Grader] FROM [dbo].[ProductionPlanToGrader]  LEFT OUTER JOIN [dbo].[ProductionPlan] ON [dbo].[ProductionPlanToGrader].ProductionPlanId = [dbo].[ProductionPlan].ProductionPlanId LEFT OUTER JOIN [dbo].[Grader] ON [dbo].[ProductionPlanToGrader].GraderId = [dbo].[Grader].GraderId"
                listSQLOrderBy = " ORDER BY dbo.ProductionPlan.ProductionPlanNumber ASC, dbo.Grader.GraderDescription ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        listSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The query and sort order are assembled and run by the base class. The result is ordered
        ' by plan number, then grader description.
        Return MyBase.FetchListForComboControl(filterArgs, listSql, listSqlWhere, listSQLOrderBy, listSqlJoinClause)

    End Function

    ''' <summary>
    ''' Uniqueness is tested in memory against the DataTable, on whatever columns
    ''' GetMappedFieldNames returns for an empty starting list.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim fields() As String = New String() {}
        fields = GetMappedFieldNames(fields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' This is the detailed list with both the foreign keys and the display names. The INNER JOINs
    ''' drop any link whose plan or grader row is missing.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced with a new FilterArguments, so the default DeletedDate
        ' parameter still applies.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If
        Dim listSql As String
        Dim listSqlWhere As String
        Dim listSQLJoinClause As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The caller's orderBySql is passed through unchanged. The one-argument overload
                ' passes an empty string, leaving the row order to the base FetchList.
                listSql = "SELECT [dbo].[ProductionPlanToGrader].ProductionPlanToGraderId AS [ID], [dbo].[ProductionPlan].ProductionPlanId, [dbo].[ProductionPlan].ProductionPlanNumber AS [Production Plan], [dbo].[Grader].GraderId, [dbo].[Grader].GraderDescription AS [Grader], [dbo].[ProductionPlanToGrader].DeletedDate AS [Deleted Date], [dbo].[ProductionPlanToGrader].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductionPlanToGrader]  INNER JOIN dbo.[ProductionPlan] ON [dbo].[ProductionPlanToGrader].[ProductionPlanId] = dbo.[ProductionPlan].[ProductionPlanId] INNER JOIN dbo.[Grader] ON [dbo].[ProductionPlanToGrader].[GraderId] = dbo.[Grader].[GraderId]"
                listSQLJoinClause = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        listSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchList(filterArgs, listSql, listSqlWhere, orderBySql, listSQLJoinClause)
    End Function

    ''' <summary>
    ''' Locally no fetch names are defined, so every call on that path throws. Named datasets are
    ''' available only through DalvaVanProvider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DotNetClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Samba
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                Case Else
                    Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
            End Select
        End Select
    End Function

    ''' <summary>
    ''' The local path supports no method names. It returns False with errmsg naming the method and
    ''' this type, while remote client types pass the call to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DotNetClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Samba
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
            Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' This is the DataSet overload, with the same behaviour: it forwards to DalvaVanProvider for
    ''' remote clients, and otherwise returns False with a message naming fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DotNetClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Samba
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
            Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function


    ''' <summary>
    ''' Nothing is passed as the filter, so no FilterArguments (and none of its default DeletedDate
    ''' parameter) reaches CreateCommand.
    ''' </summary>
    Public Function ListAsProductionPlanToGraders() As List(Of ProductionPlanToGrader)
        Return ListAsProductionPlanToGraders(Nothing)
    End Function
    ''' <summary>
    ''' This runs the same query and row loading as ProductionPlanToGraders, but returns a List of
    ''' instances instead of an IQueryable.
    ''' </summary>
    Private Function ListAsProductionPlanToGraders(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of ProductionPlanToGrader)
        Dim list As List(Of ProductionPlanToGrader) = New List(Of ProductionPlanToGrader)
        Dim dt As System.Data.DataTable
        Const SELECT_STATEMENT As String = "SELECT  ProductionPlanToGraderId, ProductionPlanId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductionPlanToGrader]"
        Dim sqlJoinClause As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SELECT_STATEMENT, sqlJoinClause)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As System.Data.DataRow In dt.Rows
            Dim dat As ProductionPlanToGrader = New ProductionPlanToGrader(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(dr)
            list.Add(dat)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Each ByProductionPlanId helper filters on the plan id and on DeletedDate &gt;= deletedDate.
    ''' Only rows whose DeletedDate is on or after the given date are returned.
    ''' </summary>
    Public Function ProductionPlanToGradersByProductionPlanId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of ProductionPlanToGrader)
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.ProductionPlanId("=") = value
        Return Me.ProductionPlanToGraders(fa)
    End Function
    ''' <summary>
    ''' This uses the same plan and DeletedDate filter, but returns the grid DataTable through
    ''' ListAsDataTable, so remote client types still go through DalvaVanProvider.
    ''' </summary>
    Public Function ListAsDataTableByProductionPlanId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.ProductionPlanId("=") = value
        Return Me.ListAsDataTable(fa)
    End Function
    Public Function ListAsProductionPlanToGradersByProductionPlanId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductionPlanToGrader)
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.ProductionPlanId("=") = value
        Return Me.ListAsProductionPlanToGraders(fa)
    End Function

    Public Function FetchListForComboControlByProductionPlanId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.ProductionPlanId("=") = value
        Return Me.FetchListForComboControl(fa)
    End Function
    ''' <summary>
    ''' The ByGraderId helpers mirror the ByProductionPlanId ones, with GraderId as the equality
    ''' filter and the same DeletedDate &gt;= condition.
    ''' </summary>
    Public Function ProductionPlanToGradersByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of ProductionPlanToGrader)
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.GraderId("=") = value
        Return Me.ProductionPlanToGraders(fa)
    End Function
    Public Function ListAsDataTableByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.GraderId("=") = value
        Return Me.ListAsDataTable(fa)
    End Function
    Public Function ListAsProductionPlanToGradersByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductionPlanToGrader)
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.GraderId("=") = value
        Return Me.ListAsProductionPlanToGraders(fa)
    End Function

    Public Function FetchListForComboControlByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.GraderId("=") = value
        Return Me.FetchListForComboControl(fa)
    End Function
    ''' <summary>
    ''' The ByDeletedDate helpers filter only on DeletedDate &gt;= value, so they return links for
    ''' every plan and grader.
    ''' </summary>
    Public Function ProductionPlanToGradersByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of ProductionPlanToGrader)
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = value
        Return Me.ProductionPlanToGraders(fa)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = value
        Return Me.ListAsDataTable(fa)
    End Function
    Public Function ListAsProductionPlanToGradersByDeletedDate(ByVal value As Date) As List(Of ProductionPlanToGrader)
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = value
        Return Me.ListAsProductionPlanToGraders(fa)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(fa)
    End Function

    ''' <summary>
    ''' Counting is done by the base RecordCount with the same plan and DeletedDate filter the list
    ''' helpers use, so a count and a list from equal arguments cover the same rows.
    ''' </summary>
    Public Function RecordCountByProductionPlanId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.ProductionPlanId("=") = value
        Return MyBase.RecordCount(fa)
    End Function
    Public Function RecordCountByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.GraderId("=") = value
        Return MyBase.RecordCount(fa)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim fa As FilterArguments = New FilterArguments
        fa.DeletedDate(">=") = value
        Return MyBase.RecordCount(fa)
    End Function

#End Region

    ''' <summary>
    ''' These constructors only forward to the base class. Instance setup happens in NewCommon,
    ''' which sets the class caption and turns on DeletedDate handling.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' UsesDeletedDate tells the base class this table soft-deletes through DeletedDate. The
    ''' caption set here appears in the error messages of DeleteRecord and the related-object
    ''' properties.
    ''' </summary>
    Protected Overloads Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The open query lists the same six columns, in the same order, as FieldNames.ToArray and
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' This moves the record to and from a plain dictionary. The setter rebuilds the object's state
    ''' flags from the incoming values.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A missing row is created first, so a freshly constructed object can be filled
            ' straight from a dictionary.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)
            ' OldId is taken from the incoming key, so a later UPDATE targets the row the data
            ' came from.
            Me.OldId = Me.ID
            ' A key of 0 marks the object new. A dictionary with ProductionPlanToGraderId 0
            ' therefore inserts on the next save, and one with 15 updates row 15.
            Me.mbIsNew = (CInt(Me.mDataRow(FieldNames.ProductionPlanToGraderId)) = 0)
            ' RecordIsDeleted follows DeletedDate, so any real date marks the record deleted and
            ' EmptyDateValue marks it active.
            Me.RecordIsDeleted = (CBool((Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)))
        End Set
    End Property

    ''' <summary>
    ''' This defines the in-memory row layout. The defaults here are what AddNew and InitDataRow
    ''' start from: key and plan 0, grader -1, and DeletedDate EmptyDateValue.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable

        With mDataTable
            With .Columns
                Dim col As System.Data.DataColumn
                col = New System.Data.DataColumn(FieldNames.ProductionPlanToGraderId, Type.GetType("System.Int32"))
                With col
                    .DefaultValue = 0
                End With
                .Add(col)

                col = New System.Data.DataColumn(DISPLAY_FIELDNAME, Type.GetType("System.Int32"))
                With col
                    .DefaultValue = 0
                End With
                .Add(col)

                ' The -1 default is the value the Grader property treats as "no grader", which
                ' gives a blank grader instead of a lookup.
                col = New System.Data.DataColumn(FieldNames.GraderId, Type.GetType("System.Int32"))
                With col
                    .DefaultValue = (-1)
                End With
                .Add(col)

                col = New System.Data.DataColumn(FieldNames.DeletedDate, Type.GetType("System.DateTime"))
                With col
                    .DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
                End With
                .Add(col)

                ' This column has no default, so it stays DBNull until AddNew or a loaded row
                ' fills it. The property then reads DBNull as Nothing.
                col = New System.Data.DataColumn(FieldNames.CreatedDateTime, Type.GetType("System.DateTime"))
                .Add(col)

                ' The stamp starts empty, and an empty stamp is only valid for inserts, where the
                ' parameter is output-only.
                col = New System.Data.DataColumn(FieldNames.ConcurTimeStamp, Type.GetType("System.Byte[]"))
                With col
                    .DefaultValue = Nothing
                End With
                .Add(col)
            End With
        End With

    End Sub

    ''' <summary>
    ''' These are typed filters for this table. Each property stores a table, column and operator
    ''' filter in the base, and each getter returns 0 or Nothing when that filter is unset.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' The operator defaults to "=". Passing another operator, such as "&gt;=", changes only
        ''' the comparison, not the column.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ID, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ID, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductionPlanId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GraderId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GraderId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Date filters use DbType.DateTime. The ByX helpers set this with "&gt;=" to keep rows
        ''' deleted on or after a date.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' This is the filter IsTimeStampCurrent uses to match the stored row version exactly, as
        ''' binary.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Every new filter starts with a default DeletedDate parameter. ClearFilterParameters
        ''' removes it along with the rest, which GetDeleteFilterArguments relies on under
        ''' EnforceDelete.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    ''' <summary>
    ''' These are the column names as constants. Id and ProductionPlanToGraderId name the same key
    ''' column, so filters and row access agree whichever one is used.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ProductionPlanToGraderId"
        Public Const ProductionPlanToGraderId As String = "ProductionPlanToGraderId"
        Public Const ProductionPlanId As String = "ProductionPlanId"
        Public Const GraderId As String = "GraderId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  ProductionPlanToGraderId, ProductionPlanId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductionPlanToGrader]"

        ''' <summary>
        ''' The array order matches OpenRecordSelect and mDataTableInit. InitDataRow and
        ''' GetFieldNames both depend on this list being complete.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.ProductionPlanToGraderId, FieldNames.ProductionPlanId, FieldNames.GraderId, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

End Class
