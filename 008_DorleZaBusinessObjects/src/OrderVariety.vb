''' <summary>
''' Maps one row of the OrderVariety table onto an editable object whose values live in a single
''' DataRow, and supplies the SQL, parameters and filters its base class uses to open, list, save,
''' delete and reactivate records. Property getters and setters read and write mDataRow. SaveRecord
''' validates in memory and against the database, then runs an INSERT or UPDATE batch whose output
''' parameters return the identity and the concurrency timestamp. Updates match on both OldId and
''' the held timestamp, so a row someone else has changed meanwhile updates nothing. For WCF and
''' Backdoor client types, save, delete, list, dataset and generic-operation calls go to the
''' provider in the system arguments instead of to the database. The nested FilterArguments class
''' builds typed conditions, and FieldNames holds the column names shared by the queries and the
''' in-memory table.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class OrderVariety
    Inherits Torvovia.Core.BaseBusinessClass
    Implements DorleZa.Interfaces.IFileImportObjectValidator

#Region " Properties, Variables & Constants"
    ''' <summary>
    ''' Used both as the description column's name and as the description property's name, so
    ''' GetPropertysFieldName, the description property and the filter arguments all depend on that
    ''' one spelling.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "OrderVarietyDescription"
    Public Const ClassNameToText As String = "Order Variety"
    ''' <summary>
    ''' Schema-qualified and bracketed; the property attributes, FilterArguments and TableName use
    ''' it, while the SQL strings below spell the table name out themselves.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[OrderVariety]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added against the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent finds the database row no longer carries the timestamp held here.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The aliases become the column captions of ListAsDataTable's result; the select, the filter's
    ''' WHERE and LIST_SQL_ORDER_BY are handed to the command builder as separate pieces.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OrderVarietyId, OrderVarietyCode As [Order Variety Code], OrderVarietyDescription As [Order Variety Description] FROM [dbo].[OrderVariety]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OrderVarietyDescription"
    'Find SaveRecord & FieldNames to make Updates
#End Region

#Region " Generated Code "
    ''' <summary>
    ''' The base class creates filters through this, so every filter it builds is an
    ''' OrderVariety.FilterArguments and gets that constructor's default deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New OrderVariety.FilterArguments
    End Function
#End Region

#Region " GetPropertysFieldName "
    ''' <summary>
    ''' Translates a property used in a filter expression into its column name. Only the six listed
    ''' names are accepted: "ID" yields "OrderVarietyId", the others map to a column of the same
    ''' name, and anything else, such as "UniqueDescription", throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim sFieldName As String

        Select Case m.Name
            Case "ID"
                'The ID Column is ALWAYS the Primary Key
                sFieldName = "OrderVarietyId"

            Case "OrderVarietyCode"
                sFieldName = "OrderVarietyCode"

            ' The constant serves as the case label, so the description property and its column
            ' must keep the same name for this branch to match.
            Case DISPLAY_FIELDNAME
                sFieldName = DISPLAY_FIELDNAME

            Case "DeletedDate"
                sFieldName = "DeletedDate"

            Case "CreatedDateTime"
                sFieldName = "CreatedDateTime"

            Case "ConcurTimeStamp"
                sFieldName = "ConcurTimeStamp"

            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return sFieldName
    End Function
#End Region

#Region " GenericUI "
    'Remove all these sections when using Generic UI
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

    Public Overrides Function ToString() As String
        ' Returns UniqueDescription, so a record with code "STD" shows as "STD" in any list or
        ' debugger view that calls ToString.
        Return UniqueDescription
    End Function
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder starts empty, so the separator test is false and the result is exactly
            ' OrderVarietyCode.
            Dim sbResult As New System.Text.StringBuilder
            'Add the Captions From the Mapper in root order of these properties.
            If sbResult.Length > 0 Then sbResult.Append(", ")
            sbResult.Append(OrderVarietyCode)
            Return sbResult.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "OrderVarietyCode"
        End Get
    End Property


#Region " CoreObject Methods & Overrides "
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "OrderVarietyId"
        End Get
    End Property

    ''' <summary>
    ''' The key column is the value member and the description column is the display member, so a
    ''' control bound through these stores ids and shows descriptions.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "OrderVarietyId"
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
#Region " Properties & DB Column Mappings "

    Public Overrides Property ID() As Object Implements DorleZa.Interfaces.IFileImportObjectValidator.ID
        Get
            ' A DBNull id reads as 0, the same value OpenRecord, Clone and the RecordData setter
            ' treat as an unsaved record.
            If IsDBNull(mDataRow.Item("OrderVarietyId")) = True Then
                Return 0
            Else
                Return mDataRow.Item("OrderVarietyId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) = True Then
                mDataRow.Item("OrderVarietyId") = DBNull.Value
            Else
                mDataRow.Item("OrderVarietyId") = value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Code"), _
     Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "OrderVarietyCode"), _
    System.ComponentModel.DataAnnotations.DataTypeAttribute(System.ComponentModel.DataAnnotations.DataType.MultilineText), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")> _
     Public Property OrderVarietyCode() As String
        Get
            ' Returns the raw column value; the column's default is an empty string, so a fresh
            ' row reads "".
            Return mDataRow.Item("OrderVarietyCode")
        End Get
        Set(ByVal value As String)
            ' Trim strips leading and trailing spaces before storing: "  ABC " is saved as "ABC",
            ' and a value of only spaces becomes "", which ValidateRecord rejects. Trim of Nothing
            ' also yields "".
            mDataRow.Item("OrderVarietyCode") = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Description"), _
     Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), _
    System.ComponentModel.DataAnnotations.DataTypeAttribute(System.ComponentModel.DataAnnotations.DataType.MultilineText), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> _
     Public Property OrderVarietyDescription() As String
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' Trimmed like the code, so the required check and the stored description both see the
            ' trimmed text.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"), _
     Torvovia.Interfaces.RadPropertyKey(OrderVariety.TABLE_NAME, "DeletedDate"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            ' Active records hold EmptyDateValue here rather than DBNull, because AddNew and the
            ' column default put that value in.
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            'Do not set the delete date column to the specified value if it
            'is equal to EmptyDateValue, just set it to EmptyDateValue.
            If value = #12:00:00 AM# Then value = Torvovia.Interfaces.Constants.EmptyDateValue

            'Setting this property will ensure the audit log reflects the deletion
            'or reactivation of the record.
            Me.RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue

            ' The column is written last, after RecordIsDeleted already matches the value: a real
            ' date marks the record deleted, while Nothing (VB's default Date, which equals
            ' #12:00:00 AM#) becomes EmptyDateValue and clears the flag.
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time"), _
    Torvovia.Interfaces.RadPropertyKey(OrderVariety.TABLE_NAME, "CreatedDateTime"), _
    System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' A DBNull column returns Nothing, which for a Date is its default value rather than
            ' an error.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) = True Then
                Return Nothing
            Else
                Return mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp"), _
     Torvovia.Interfaces.RadPropertyKey(OrderVariety.TABLE_NAME, "ConcurTimeStamp"), _
     System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
     Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull, as on a row that has never been saved, reads as Nothing; the update path
            ' sends this value as the input half of @ConcurTimeStamp.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) = True Then
                Return Nothing
            Else
                Return mDataRow.Item("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            ' SaveRecord overwrites this with the database's value after every successful write;
            ' changing it by hand changes which row version an update will match.
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region " AddNew, Clone, Etc... "
    ''' <summary>
    ''' Resets the object to an unsaved record: mbIsNew makes SaveRecordDbCommandCreate build an
    ''' INSERT, and OldId 0 means no existing row is targeted.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0

        'Setting this property to false will ensure that the audit log reflects
        'that this record was deleted then undeleted.  IsDeleted should start 
        'off at False and only change when set by the program.  The DeletedDate
        'is separate from the IsDeleted flag.
        Me.RecordIsDeleted = False

        ' The previous row is replaced, so values from any record opened earlier are dropped.
        mDataRow = Me.CreateDataRow
        ' Stamped from the local clock; CreateInsertDbCommand does not list CreatedDateTime, so
        ' the insert does not write this value.
        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps every column of the current row but zeroes its id and sets mbIsNew, so the next
    ''' SaveRecord builds an INSERT and the database assigns a new id; the copied timestamp is not
    ''' sent because on insert the timestamp parameter is output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item("OrderVarietyId") = 0
    End Sub
#End Region

#Region " RecordExists "
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull counts as no record. Other values go through CInt, so 12 or "12" look up id 12, and
    ''' Nothing becomes 0.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) = True Then Return False

        Dim filterArgs As New OrderVariety.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function
#End Region

    ''' <summary>
    ''' Creates a throwaway OrderVariety on the same arguments and transaction only to get a blank
    ''' row with this table's columns and defaults, then lets the base overload fill the given row
    ''' from it using the FieldNames column list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dat As New OrderVariety(mSysArgs, mDbTransaction)
        Dim datTableRecord As System.Data.DataRow = dat.mDataTable.NewRow
        InitDataRow(dataRow, datTableRecord, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' The base generic lookup is closed over Integer because the id column is an Int32.
    ''' </summary>
    Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' The same list InitDataRow passes to the base, in mDataTableInit's column order.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return OrderVariety.FieldNames.ToArray()
    End Function

#Region " OpenRecord "
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        ' Nothing converts to 0 and is rejected like an explicit 0 without a query; DBNull or
        ' non-numeric text make CInt throw before any query runs.
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValidationFailed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New OrderVariety.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        ' Opening by id is a filter with a single equality condition, the same route
        ' OpenRecordByOrderVarietyCode takes with the code.
        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

#Region " OpenRecordByOrderVarietyCode & RecordExistsForOrderVarietyCode "

    ''' <summary>
    ''' Loads through the base filter open using an exact match on the code; the base decides the
    ''' outcome when none or several rows match.
    ''' </summary>
    Public Function OpenRecordByOrderVarietyCode(orderVarietyCode as string) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New OrderVariety.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .OrderVarietyCode("=") = orderVarietyCode
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' An exact-code existence test that, unlike the uniqueness check in
    ''' ValidateRecordUsingDatabase, does not exclude the current record's id.
    ''' </summary>
    Public Function RecordExistsForOrderVarietyCode(orderVarietyCode as string) As Boolean
        Dim filterArgs As New OrderVariety.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .OrderVarietyCode("=") = orderVarietyCode
        End With
        Return Me.RecordExists(filterArgs)
    End Function
#End Region


#Region " SaveRecord "
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Saves the record and returns its outcome instead of throwing for expected failures. Remote
    ''' clients hand the object to the provider. Locally the order is: validate in memory, validate
    ''' against the database, return any errors, skip the write if nothing changed, run the INSERT
    ''' or UPDATE, read back the id and timestamp, audit, accept the row changes, broadcast, then
    ''' advance OldId and clear mbIsNew.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult()
        Dim colErrors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim eventState As Torvovia.Interfaces.IObjectEvents.zalbeRexAction

        'Determine what save state the records in:
        If mbIsNew = True Then
            ' Captured before the save because mbIsNew is cleared at the end; the same value
            ' drives the audit entry and the broadcast afterwards.
            eventState = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Insert
        Else
            eventState = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            ' For WCF and Backdoor clients the provider saves the object and fills the error
            ' message; local validation, command building and read-back are skipped, and events
            ' are broadcast only when the provider reports success.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Backdoor
                Dim WCFresult As New Torvovia.Core.MethodResult()

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, WCFresult.ErrorMessage) = True Then

                    If broadCastEvents = True Then
                        Broadcast(eventState, Me.ID)
                    End If
                    WCFresult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    WCFresult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.FatalError
                End If

                Return WCFresult

            Case Else
                    Me.ReOpenRequired = False 'This is no longer used.
                    'Make sure that the record validates OK before saving it.
                    colErrors = Me.ValidateRecord()
                ' Appends to the same list, so in-memory and database errors come back together;
                ' it runs even when ValidateRecord already found errors.
                ValidateRecordUsingDatabase(colErrors)

                    ' Errors are returned before the change test, so an unchanged record with a
                    ' duplicate code or a stale timestamp still reports them.
                    If colErrors.Count > 0 Then
                        Return New Torvovia.Core.MethodResult(colErrors)
                    End If

                    ' An unchanged record returns Success without touching the database, so there
                    ' is no audit entry, no read-back and no broadcast.
                    If Me.HasChanges = False Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    End If

                    Try
                        'If the record is brand new (not a clone) then do an INSERT 
                        'command.  If the record is either an existing record or
                        'a cloned new record, then do an UPDATE.
                        Dim dbComd As System.Data.Common.DbCommand
                        Dim modifiedCount As Integer

                        'Execute the command:
                        dbComd = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' Zero affected rows means the UPDATE found no row matching both OldId and
                        ' the sent timestamp, so the row was changed or removed since it was read;
                        ' ReOpenRequired tells the caller to reload before trying again.
                        modifiedCount = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbComd)
                        If modifiedCount = 0 Then
                            Me.ReOpenRequired = True
                            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.NoRecordsUpdated)
                        End If

                        'Retrieve if necessary the updated identity key and concurrency time stamp:
                        If mbIsNew = True Then
                            'The Id column is usually an Auto Increment (Identity) but can either be a SmallInt or Int...
                            Me.mDataRow.Item("OrderVarietyId") = CInt(mDb.GetParameterValue(dbComd, "ReturnId"))
                        End If
                        ' The literal is non-empty, so this always runs: the timestamp from the
                        ' batch's trailing SELECT replaces the held one, ready for the next
                        ' update's WHERE clause.
                        If "ConcurTimeStamp".Length > 0 Then Me.mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(dbComd, "ConcurTimeStamp")
                        'Write to the audit and object events logs:
                        Me.SaveRecordAudit(eventState)

                        'Modify the reset the data to it's current state:
                        Me.mDataRow.AcceptChanges()

                        If broadCastEvents = True Then
                            Me.Broadcast(eventState, Me.ID)
                        End If
                        ' OldId takes the saved id only after broadcasting; CreateUpdateDbCommand
                        ' uses OldId as @WhereId, so after an insert that returned 42 the next
                        ' save updates WHERE OrderVarietyId = 42. Clearing mbIsNew switches later
                        ' saves to UPDATE.
                        Me.OldId = Me.ID
                        mbIsNew = False

                        result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

                    Catch ex As Exception
                        ' Failures while building or running the command, reading outputs,
                        ' auditing or broadcasting become a failed result under this caption;
                        ' exceptions thrown by the validation steps above this Try reach the
                        ' caller instead.
                        result = New Torvovia.Core.MethodResult("Error Saving Order Variety", ex)
                    End Try

                    Return result
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Applies a set of checked and unchecked items in one call. Remote clients pass all arguments
    ''' to the provider; locally the checked items are processed first and the unchecked ones
    ''' second, and the first result that is not Success is returned at once.
    ''' </summary>
    Public Overrides Function SaveCheckedListData( _
                ByVal datObject As Torvovia.Interfaces.IDataObject, _
                ByVal parentObjectTypeName As String, _
                ByVal parentId As Object, _
                ByVal checkedValues() As Object, _
                ByVal unCheckedValues() As Object, _
                ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult


        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Backdoor
                Dim WCFresult As New Torvovia.Core.MethodResult()

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, WCFresult.ErrorMessage) = True Then
                    WCFresult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    WCFresult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.FatalError
                End If

                Return WCFresult

            Case Else

                'Commentary: Leave the parentId argument as is (Object).  
                'The primary reason is there may be some instances in 
                'which the Id is handled well with zero leading characters
                'char value.
                Dim myFilterArgs As OrderVariety.FilterArguments
                Dim itemId As Integer
                Dim parentIdInteger As Integer

                ' Converted before any loop, so a parent id CInt cannot convert throws before any
                ' record is touched.
                parentIdInteger = CInt(parentId)


                'Add new records for items which have been checked
                myFilterArgs = New OrderVariety.FilterArguments
                With myFilterArgs
                    ' Items are handled in array order; the first save whose result is not Success
                    ' is returned and the remaining checked and unchecked items are skipped.
                    For count As Integer = 0 To checkedValues.Length - 1
                        itemId = CInt(checkedValues(count))

                        .ClearFilterParameters()
                        If RecordExists(myFilterArgs) = False Then
                            Me.AddNew()
                            Dim myResult As Torvovia.Interfaces.IMethodResult
                            myResult = Me.SaveRecord(False)
                            If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return myResult
                            End If
                        End If
                    Next
                    'Delete records for items which are not checked
                    For count As Integer = 0 To unCheckedValues.Length - 1
                        ' Each unchecked id is looked up with an equality filter and, when found,
                        ' deleted without broadcasting events; as in the first loop, the first
                        ' failure ends the call.
                        itemId = CInt(unCheckedValues(count))

                        .ClearFilterParameters()
                        .Id("=") = itemId
                        If RecordExists(myFilterArgs) = True Then
                            ' EnforceDelete remains set on this instance after the loop, and
                            ' DeleteRecord reads it to bypass its already-deleted shortcut.
                            Me.EnforceDelete = True
                            Dim myResult As Torvovia.Interfaces.IMethodResult
                            myResult = Me.DeleteRecordsByFilterArguments(myFilterArgs, False, True)
                            If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return myResult
                            End If
                        End If
                    Next
                End With

                ' Two empty arrays reach this line directly and report Success.
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

#Region " Save To Database "
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Chooses INSERT or UPDATE from mbIsNew, not from bIsInsert, which only decides the timestamp
    ''' parameter's direction; SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        If mbIsNew = True Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbCommandText As New System.Text.StringBuilder

        ' Only code, description and deleted date are written; the id and timestamp come from the
        ' database and CreatedDateTime is not listed.
        sbCommandText.Append("INSERT INTO [dbo].[OrderVariety](")
        sbCommandText.Append("OrderVarietyCode")
        sbCommandText.Append(", OrderVarietyDescription")
        sbcommandText.Append(", DeletedDate")
        sbCommandText.Append(") VALUES(")
        sbCommandText.Append(" @OrderVarietyCode")
        sbCommandText.Append(", @OrderVarietyDescription")
        sbCommandText.Append(", @DeletedDate")
        ' The SELECT after the INSERT reads SCOPE_IDENTITY(), the identity generated in this
        ' scope, into @ReturnId and the new row's timestamp into @ConcurTimeStamp; SaveRecord
        ' copies both into mDataRow.
        sbCommandText.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderVariety] WHERE OrderVarietyId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sbCommandText.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbCommandText As New System.Text.StringBuilder

        sbCommandText.Append("UPDATE [dbo].[OrderVariety] SET ")
        ' The SET list comes from the base class, so which columns an update writes is decided
        ' there.
        sbCommandText.Append(Me.SaveRecordUpdateSQLGet())
        ' Matching both id and timestamp is the optimistic concurrency check: if another user has
        ' saved since this copy was read, the stored timestamp differs, no row is updated and
        ' SaveRecord returns NoRecordsUpdated.
        sbCommandText.Append(" WHERE OrderVarietyId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Runs whether or not the update matched, returning the id and the row's current
        ' timestamp; SaveRecord reads them only after confirming a nonzero row count.
        sbCommandText.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderVariety] WHERE OrderVarietyId=@WhereId")

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sbCommandText.ToString)
        ' OldId, not the current ID, identifies the row, so the update targets the row the record
        ' was loaded from.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Values come through the properties, so code and description are the trimmed strings and
        ' DeletedDate is EmptyDateValue for an active record.
        myDb.AddInParameter(myDbCommand, "OrderVarietyCode", DbType.String, OrderVarietyCode)
        myDb.AddInParameter(myDbCommand, "OrderVarietyDescription", DbType.String, OrderVarietyDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The cast requires a SqlCommand; a command from another provider throws
        ' InvalidCastException here.
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand)
            Dim paramConcurTimeStamp As System.Data.SqlClient.SqlParameter
            paramConcurTimeStamp = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' On insert the timestamp is output only; on update it is InputOutput, carrying the
            ' held value into the WHERE clause and bringing the new value back.
            If bIsInsert = True Then
                paramConcurTimeStamp.Direction = ParameterDirection.Output
            Else
                paramConcurTimeStamp.Direction = ParameterDirection.InputOutput
                paramConcurTimeStamp.Value = ConcurTimeStamp
            End If
        End With
        ' Filled by both batches: from SCOPE_IDENTITY() on insert and from @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region " ValidateRecord "

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim colErrors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' Because the setters trim, a code of "   " is stored as "" and fails here. Each missing
        ' field adds one error keyed by its column, so a record missing both gives two entries.
        If String.IsNullOrEmpty(OrderVarietyCode) = True Then colErrors.Add(New Torvovia.Core.ValidateRecordResult("OrderVarietyCode", "Code must be specified."))
        If String.IsNullOrEmpty(OrderVarietyDescription) = True Then colErrors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        Return colErrors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))
        'Perform database validations (such as uniqueness)...
        Dim myFilterArgs As OrderVariety.FilterArguments
        myFilterArgs = New OrderVariety.FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            ' The current ID is excluded so a saved record does not clash with itself; a new
            ' record has ID 0, so any existing row with the same code counts. Saving code "STD" as
            ' id 5 while id 9 holds "STD" gives a count of 1 and the error.
            .OrderVarietyCode("=") = OrderVarietyCode
            .Id("<>") = ID

            If Me.RecordCount(myFilterArgs) > 0 Then
                errors.Add(New Torvovia.Core.ValidateRecordResult("OrderVarietyCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' Reported as a separate entry, so a duplicate code and a stale timestamp can both appear
        ' in one result.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub


    ''' <summary>
    ''' Compares the held timestamp with the database row at OldId through the base filter overload;
    ''' the literal-length test is never true, so the query always runs.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim myFilterArgs As DorleZa.BusinessObjects.OrderVariety.FilterArguments
        myFilterArgs = New DorleZa.BusinessObjects.OrderVariety.FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .Id = CInt(MyBase.OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(myFilterArgs)
    End Function
#End Region


#Region " Delete Record(s) "

    Public Overrides Function DeleteRecord(ByVal value As Object, _
                                            ByVal broadCastEvents As Boolean, _
                                            ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Equals compares boxed values including their type, so only an Integer zero is rejected
        ' here; other values go on to the client-type branch.
        If value.Equals(0) = True Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValidationFailed, _
                                "Unable to delete " & Me.ClassNameAsWords & " & record where OrderVarietyId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Backdoor
                Dim WCFresult As New Torvovia.Core.MethodResult()

                ' EnforceDelete is passed along so the provider receives the same forced-delete
                ' setting used locally.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, WCFresult.ErrorMessage) = True Then

                    If broadCastEvents = True Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    WCFresult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    WCFresult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.FatalError
                End If

                Return WCFresult

            Case Else

                Dim result As Torvovia.Interfaces.IMethodResult
                Try
                    ' Opening first loads the row into this instance, which DeleteRecordOK,
                    ' RecordIsDeleted and the audit call then work on.
                    result = Me.OpenRecord(value)
                    ' An opened record whose DeletedDate is earlier than the server's date counts
                    ' as already deleted and returns Success with nothing else done, unless
                    ' EnforceDelete is set. The server clock is used, not the local one.
                    If result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        'Already deleted
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    End If

                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' Warnings are always ignored at this step, whatever the caller passed; the
                    ' caller's ignoreWarnings reaches only DeleteChildren.
                    result = Me.DeleteRecordOK(value, True)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    'All Child (dependent) systems should also be deleted...
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim myFilterArgs As New OrderVariety.FilterArguments
                    With myFilterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)

                        ' The delete command is built by the base from the id filter and disposed
                        ' by Using after it runs; RecordIsDeleted, the audit and the broadcast
                        ' follow only if it did not throw.
                        Using myCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(myFilterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                        End Using

                        'Modify the record state...

                        'Setting this property will ensure the audit log reflects the deletion
                        'or reactivation of the record.
                        Me.RecordIsDeleted = True

                        'Log the changes:
                        Me.DeleteRecordAudit()

                        'Broadcast the deletion:
                        If broadCastEvents = True Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)

                        'And life is good again....

                    End With

                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    If TypeOf ex Is System.Data.SqlClient.SqlException Then
                        ' A SqlException with this error number is reported through the foreign-key
                        ' message builder. Every other failure gets the generic delete message.
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    ' Any other failure, including other SqlExceptions, returns this caption with
                    ' the exception's message appended.
                    Return New Torvovia.Core.MethodResult("Error Deleting 'Order Variety' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. Remote clients get errors and warnings back through
    ''' the provider's message arguments; locally the result begins as ValidationFailed and becomes
    ''' Success once the error and warning checks pass.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim classNameAsWords As String

        Dim result As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValidationFailed)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Backdoor

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) = True Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValidationFailed
                End If

                Return result

            Case Else

                classNameAsWords = Me.ClassNameAsWords

                ' Errors are checked before ignoreWarnings, so an error blocks the delete even
                ' when warnings are ignored; warnings are consulted only when the caller does not
                ' ignore them.
                If Len(result.ErrorMessage) > 0 Then Return result
                'Do Extended Stuff here... Return result if an error message.

                If ignoreWarnings = True Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                If Len(result.WarningMessage) > 0 Then Return result
                'Do Extended Stuff here... Return result if a Warning Message.

                result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Return result

        End Select
    End Function

    ''' <summary>
    ''' Passes a fresh OrderVariety built from the system arguments alone, without this instance's
    ''' transaction, to the base overload.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New DorleZa.BusinessObjects.OrderVariety(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    ''' <summary>
    ''' The filter carries no field conditions beyond what the FilterArguments constructor adds, and
    ''' the call broadcasts no events.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim myFilterArgs As OrderVariety.FilterArguments = New OrderVariety.FilterArguments
        Return Me.DeleteRecordsByFilterArguments(myFilterArgs, False, False)
    End Function

    ''' <summary>
    ''' The table has no child records, so the Try body returns Success; DeleteRecord still calls
    ''' this between its checks and the delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        'Delete Child records here, but in this instance there are no child records
        Try

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Order Variety", ex)
        End Try
    End Function


    ''' <summary>
    ''' When EnforceDelete is set the filter's parameters are cleared before it is returned;
    ''' otherwise it keeps whatever its constructor added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As OrderVariety.FilterArguments
        Dim filterArgs As New OrderVariety.FilterArguments
        If Me.EnforceDelete = True Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

#End Region


#Region " ReActivate "
    ''' <summary>
    ''' Undeletes a record by clearing its DeletedDate and saving, then asks for child records
    ''' deleted in the same operation to be reactivated. Failures to open or save throw
    ''' ApplicationException carrying the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub

        Dim myData As OrderVariety
        Dim result As Torvovia.Interfaces.IMethodResult
        Dim originalDeletedDate As Date

        ' A separate instance does the work, so this object's own row and flags stay as they were.
        myData = New OrderVariety(mSysArgs, mDbTransaction)
        result = myData.OpenRecord(value)
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' Taken one minute before the recorded deletion so children deleted in the same operation
        ' fall inside the window: a parent deleted at 10:30 passes 10:29. It must be read before
        ' the next line overwrites DeletedDate.
        originalDeletedDate = CDate(myData.DeletedDate).AddMinutes(-1)
        ' Clearing the date through the property also sets RecordIsDeleted to False on myData, so
        ' the following save is logged as a reactivation.
        myData.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

        result = myData.SaveRecord()
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        'ReActivate all child records which were deleted at the same time the parent was deleted.
        Me.ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' There are no child records to reactivate, so the body is empty.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#Region " List "
    ''' <summary>
    ''' Passes a new FilterArguments, so only the constructor's default deleted-date parameter
    ''' constrains the query.
    ''' </summary>
    Public Function OrderVarietys() As System.Linq.IQueryable(Of OrderVariety)
        Return OrderVarietys(New OrderVariety.FilterArguments)
    End Function

    Private Function OrderVarietys(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of OrderVariety)
        Dim myData As OrderVariety
        Dim colOrderVarietys As New System.Collections.Generic.List(Of OrderVariety)
        Dim datTable As System.Data.DataTable
        Dim sSql As String

        sSql = _
            "SELECT  OrderVarietyId, OrderVarietyCode, OrderVarietyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
            "FROM [dbo].[OrderVariety]"

        ' The filter's conditions are applied by the shared command builder; no ORDER BY is given,
        ' so rows come back in the database's order.
        Using dbComnd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, String.Empty)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbComnd)
        End Using

        ' Each row becomes its own OrderVariety sharing these system arguments and this
        ' transaction.
        For Each datRow As System.Data.DataRow In datTable.Rows
            myData = New OrderVariety(mSysArgs, mDbTransaction)
            myData.OpenRecordByDataRow(datRow)
            colOrderVarietys.Add(myData)
        Next

        ' AsQueryable over an array gives an in-memory query, so further LINQ operators run over
        ' the loaded objects, not in SQL.
        Return colOrderVarietys.ToArray.AsQueryable

    End Function
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New OrderVariety.FilterArguments())
    End Function
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sSqlSelect As String, sSqlSelectOrderBy As String, sSqlJoinGroupBy As String, sSqlWhere As String

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Backdoor
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Select Case against "" also matches Nothing, because VB string comparison treats
                ' Nothing as empty; any other value throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSqlSelect = LIST_SQL
                        sSqlSelectOrderBy = LIST_SQL_ORDER_BY
                        sSqlJoinGroupBy = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                sSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                ' The select, WHERE and ORDER BY pieces go to the builder separately, and the
                ' command is disposed once the table is filled.
                Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSqlSelect, sSqlWhere, sSqlSelectOrderBy, sSqlJoinGroupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return Me.FetchListForComboControl(New OrderVariety.FilterArguments)
    End Function

    ''' <summary>
    ''' Unlike ListAsDataTable this has no client-type branch; it assembles the pieces and lets the
    ''' five-argument base overload run them.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sSqlSelect As String, sSqlSelectOrderBy As String, sSqlJoinGroupBy As String, sSqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSqlJoinGroupBy = ""
                sSqlSelectOrderBy = ""
                sSqlSelect = "SELECT  [dbo].[OrderVariety].OrderVarietyId As [ID], [dbo].[OrderVariety].OrderVarietyCode AS [Code]" & _
                             " FROM [dbo].[OrderVariety]"
                ' Replaces the empty ordering set above, so rows come back sorted by code
                ' ascending.
                sSqlSelectOrderBy = " ORDER BY [dbo].[OrderVariety].OrderVarietyCode ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, sSqlSelect, sSqlWhere, sSqlSelectOrderBy, sSqlJoinGroupBy)

    End Function
    ''' <summary>
    ''' A row is judged unique within the table by the code column alone, after GetMappedFieldNames
    ''' translates the name.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim sFields As String() = {"OrderVarietyCode"}
        Dim bRecordIsUnique As Boolean

        sFields = GetMappedFieldNames(sFields)
        bRecordIsUnique = Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, sFields)
        Return bRecordIsUnique
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim sOrderBy As String = String.Empty

        ' An empty ORDER BY is passed on, so rows are returned unsorted.
        Return Me.FetchList(filterArgs, sOrderBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        Dim sSqlSelect As String, sSqlSelectOrderBy As String, sSqlJoinGroupBy As String, sSqlWhere As String

        'The following code demonstrates how to code for alternate fetch methods.  The
        'filterArgs may also be used to pass arbritary parameters or uses within the fetch.
        If filterArgs Is Nothing Then filterArgs = New OrderVariety.FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The aliases match the properties' display names, and the trailing space keeps
                ' this select apart from whatever the builder appends.
                sSqlSelect = "SELECT [dbo].[OrderVariety].OrderVarietyId AS [ID], [dbo].[OrderVariety].OrderVarietyCode AS [Code], [dbo].[OrderVariety].OrderVarietyDescription AS [Description], [dbo].[OrderVariety].DeletedDate AS [Deleted Date], [dbo].[OrderVariety].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[OrderVariety] "
                sSqlJoinGroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        sSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' orderBySql is passed through unchanged, so callers supply the whole ORDER BY text or an
        ' empty string.
        Return Me.FetchList(filterArgs, sSqlSelect, sSqlWhere, orderBySql, sSqlJoinGroupBy)

    End Function

    ''' <summary>
    ''' Local clients support no fetch names: the empty Select Case falls through, so every name,
    ''' including "", throws SystemException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Backdoor
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case ""
                End Select

                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Remote clients forward to the provider; locally no method names are handled, so the call
    ''' returns False with errmsg naming the method and this type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Backdoor
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case ""
                End Select

                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same behaviour for the DataSet overload: forwarded for remote clients, otherwise False with
    ''' errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Backdoor
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case ""
                End Select

                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

#Region " ListAsOrderVarietys "
    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so the constructor's default deleted-date
    ''' parameter is not part of this call.
    ''' </summary>
    Public Function ListAsOrderVarietys() As System.Collections.Generic.List(Of OrderVariety)
        Return ListAsOrderVarietys(Nothing)
    End Function

    ''' <summary>
    ''' Runs the same query and row-to-object loop as OrderVarietys but returns a List, which
    ''' callers can modify.
    ''' </summary>
    Private Function ListAsOrderVarietys(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of OrderVariety)
        Dim myData As OrderVariety
        Dim colListLocals As New System.Collections.Generic.List(Of OrderVariety)
        Dim datTable As System.Data.DataTable
        Dim sSql As String

        sSql = _
            "SELECT  OrderVarietyId, OrderVarietyCode, OrderVarietyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
            "FROM [dbo].[OrderVariety]"

        Using dbComnd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, String.Empty)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbComnd)
        End Using

        For Each datRow As System.Data.DataRow In datTable.Rows
            myData = New OrderVariety(mSysArgs, mDbTransaction)
            myData.OpenRecordByDataRow(datRow)
            colListLocals.Add(myData)
        Next

        Return colListLocals

    End Function
#End Region

#Region " By DeletedDate Helpers"
    Public Function OrderVarietysByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of OrderVariety)
        Dim filterArgs As New OrderVariety.FilterArguments
        ' Keeps records whose deleted date is on or after the given date; passing 1 March keeps
        ' those deleted on or after that day.
        filterArgs.DeletedDate(">=") = value
        Return Me.OrderVarietys(filterArgs)
    End Function
    ''' <summary>
    ''' Applies the same on-or-after deleted-date condition as OrderVarietysByDeletedDate, here
    ''' returning the captioned list table.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New OrderVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Same condition again, returning loaded objects as a List.
    ''' </summary>
    Public Function ListAsOrderVarietysByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of OrderVariety)
        Dim filterArgs As New OrderVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsOrderVarietys(filterArgs)
    End Function
    ''' <summary>
    ''' Same condition again, returning the id and code columns for a combo control.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New OrderVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Same condition again, returning only the number of matching rows.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New OrderVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function
#End Region
#End Region

#Region " NEW & INIT "
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' After the base's common setup, sets the class caption and UsesDeletedDate for this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, _
                                      ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords supplies the class name in DeleteRecord's message for a zero id.
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The column list must stay in step with mDataTableInit, FieldNames.OpenRecordSelect and the
    ''' list queries, since all of them fill the same row layout.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  OrderVarietyId, OrderVarietyCode, OrderVarietyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
               "FROM [dbo].[OrderVariety]"
    End Function


    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Converts the current row into a dictionary through the shared data helper.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            ' A row is created first when none exists, so the dictionary always has a row to fill.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' OldId takes the incoming id so updates target that row, and an id of 0 marks the
            ' record new. A dictionary with OrderVarietyId 17 gives OldId 17 and mbIsNew False, so
            ' saving issues UPDATE WHERE OrderVarietyId = 17.
            OldId = Me.ID
            mbIsNew = CInt(mDataRow("OrderVarietyId")) = 0

            'Setting this property will ensure the audit log reflects the deletion
            'or reactivation of the record.
            Me.RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

#Region " mDataTableInit "

    ''' <summary>
    ''' Builds the in-memory schema every DataRow of this class uses; the defaults are what a new
    ''' row reads before any value is set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("OrderVarietyId", GetType(Integer))
            ' Defaulting the id to 0 matches the "unsaved" value checked by OpenRecord, Clone and
            ' the RecordData setter.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("OrderVarietyCode", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("OrderVarietyDescription", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            ' Active records carry EmptyDateValue, which the DeletedDate setter and RecordData
            ' compare against to derive RecordIsDeleted.
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(Date))
            ' No default, so the column is DBNull until AddNew stamps it or a database row is
            ' loaded; the getter maps DBNull to Nothing.
            .Columns.Add(col)

            ' The timestamp is empty on a fresh row; SaveRecord fills it from the database after
            ' the first write.
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub
#End Region
#End Region
#End Region

    ''' <summary>
    ''' Checks one imported code: first that the code is present when required, then that a record
    ''' with that code can be opened. Validation failures return the validator's result with a fixed
    ''' message, and any other failure becomes FatalError carrying the code and the cause.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As Torvovia.Interfaces.IMethodResult Implements DorleZa.Interfaces.IFileImportObjectValidator.ValidateRecordForImport
        Try
            ' check we have the required information
            Dim result = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            ' Only ValidationFailed is turned back with the fixed message; any other status from
            ' the validator continues to the lookup.
            If result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValidationFailed Then
                result.ErrorMessage = "Order Variety is required"
                Return result
            End If

            ' open the record
            Dim opresult = OpenRecordByOrderVarietyCode(code)
            ' A failed lookup is raised as an exception so the Catch below reports it with the
            ' code and FatalError status.
            If opresult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(opresult.ErrorMessage)
            End If
            opresult = Nothing

            ' Returns the validator's result, not the open result; on success this instance now
            ' holds the record that was found.
            Return result
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FatalError, String.Format("Error opening order variety {0}. {1}", code, ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Typed builder for filter conditions on this table; each property stores a condition keyed by
    ''' table and column, and the shared command builder turns them into the WHERE clause.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            ' Every new filter starts with the base's default deleted-date parameter; callers that
            ' want only their own conditions call ClearFilterParameters first, as OpenRecord does.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

#Region " *** FILTER ARGUMENT FIELDNAMES *** "

        ''' <summary>
        ''' The optional argument sets the comparison operator: .Id("&lt;&gt;") = 7 adds a condition
        ''' excluding id 7, and .Id = 7 uses "=". The getter returns 0 when no value is set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderVarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Reads back "" when no code condition is set; OpenRecordByOrderVarietyCode and the
        ''' uniqueness check set it with "=".
        ''' </summary>
        Public Property OrderVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderVarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderVarietyCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OrderVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Reads back the default Date when unset; the ByDeletedDate helpers set it with "&gt;=".
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to condition on DeletedDate through the base helper rather than a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper, applied to CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Sent as DbType.Binary; IsTimeStampCurrent sets it with the default "=" to match
                ' the held timestamp exactly.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region
    End Class

    ''' <summary>
    ''' Column-name constants shared by queries and the in-memory table, with an ordered list of all
    ''' columns.
    ''' </summary>
    Public Class FieldNames

#Region " *** FIELDNAMES *** "
        ''' <summary>
        ''' Id and OrderVarietyId both name the primary key column, so either spelling can be used.
        ''' </summary>
        Public Const Id As String = "OrderVarietyId"
        Public Const OrderVarietyId As String = "OrderVarietyId"
        Public Const OrderVarietyCode As String = "OrderVarietyCode"
        Public Const OrderVarietyDescription As String = "OrderVarietyDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Same column list as GetOpenRecordSelect and the list queries.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OrderVarietyId, OrderVarietyCode, OrderVarietyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
               "FROM [dbo].[OrderVariety]"

#End Region

        ''' <summary>
        ''' The order matches mDataTableInit; GetFieldNames and InitDataRow both use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"OrderVarietyId", OrderVarietyCode, _
                                 OrderVarietyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
End Class
