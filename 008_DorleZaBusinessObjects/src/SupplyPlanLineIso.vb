' Maps one row of the [dbo].[SupplyPlanLineISO] table (a supply plan line, an ISO week, a year and
' a total) onto a DataRow held by the base class, with typed properties that read and write that
' row. Saving, deleting, listing and the generic operations branch on the client type: Thick and
' HTML5 clients hand the work to DalvaVanProvider, and every other client builds SQL here and runs
' it through the Data helper inside the current transaction. The nested FilterArguments class
' gathers filter conditions keyed by table and column, and FieldNames supplies the column names
' that tie the properties, the SQL and the filters together. Updates use ConcurTimeStamp for
' optimistic concurrency, and UpdateSupplyPlanLineISOs replaces a line's weekly totals by deleting
' the old rows and inserting the non-zero ones.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' One instance holds one record at a time: AddNew, OpenRecord and the RecordData setter all
''' replace mDataRow. This is why the fetch methods build a fresh instance for each row returned
''' instead of reusing this one.
''' </summary>
<DataContract()> Public Class SupplyPlanLineIso
    Inherits BaseBusinessClass
#Region "Control Code to maintain code separately"
    ''' <summary>
    ''' This value is both the display field and the real column name of the foreign key to the
    ''' supply plan line. It is used as the column, the SQL parameter name, the filter key, the find
    ''' member and the display member, so changing it changes all of them at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SupplyPlanLineId"
    Public Const ClassNameToText As String = "Supply Plan Line Iso"
    ''' <summary>
    ''' The bracketed name is the table key under which FilterArguments stores its conditions, so it
    ''' has to match the literal table name used in the RadPropertyKey attributes and in the
    ''' hand-written SQL.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[SupplyPlanLineISO]"
    ''' <summary>
    ''' Cache for the SupplyPlanLine property. It is created on first access and then reused, and it
    ''' is reopened only when its ID no longer matches SupplyPlanLineId.
    ''' </summary>
    Private _supplyPlanLine As SupplyPlanLine
    Public SkipDbUniquesness As Boolean = False 'Does not apply to this object

    ''' <summary>
    ''' Used only by ListAsDataTable on the non-provider path, together with LIST_SQL_ORDER_BY. The
    ''' foreign key column is aliased to the caption [Supply Plan Line], so grids show that caption
    ''' instead of the column name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SupplyPlanLineISOId, SupplyPlanLineId As [Supply Plan Line] FROM [dbo].[SupplyPlanLineISO]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SupplyPlanLineId"

#Region "Shared methods"
    ''' <summary>
    ''' Creates the filter arguments for this object.
    ''' </summary>
    ''' <returns>A BaseFilterArguments()</returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Returns the nested FilterArguments, so filters that the base class creates generically
        ' also get this table's default deleted-date parameter from its constructor.
        Return New FilterArguments()
    End Function
    ''' <summary>
    ''' Maps a property name to the column used in filter expressions. For example, the property
    ''' IsoWeek maps to the column ISOWeek, and SupplyPlanLineId maps to itself because
    ''' DISPLAY_FIELDNAME equals the column name. Any property not listed, such as SupplyPlanLine,
    ''' raises NotSupportedException instead of producing a bad column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case SupplyPlanLineIso.DISPLAY_FIELDNAME
                Return SupplyPlanLineIso.DISPLAY_FIELDNAME
            Case "IsoWeek"
                Return FieldNames.IsoWeek
            Case "Total"
                Return FieldNames.Total
            Case "Year"
                Return FieldNames.Year
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException(("Using the property '" + m.Name + "' in filter expressions is not supported."))
        End Select
    End Function


#End Region

#Region "Overrides (others)"
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            'Set this to true if the generic search and edit forms are functional.
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim uniqueText As New StringBuilder
            If uniqueText.Length > 0 Then
                uniqueText.Append(", ")
            End If
            uniqueText.Append(SupplyPlanLineId.ToString)

            Return uniqueText.ToString
        End Get
    End Property

#End Region

#Region "Public interface"
    ' Property procedures

    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' FindMember and DisplayMember both point at the foreign key column, while ValueMember
            ' and PrimaryKeyFieldName point at SupplyPlanLineISOId. Lookups therefore show the
            ' line and bind to this row's own key.
            Return Me.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return SupplyPlanLineIso.FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return SupplyPlanLineIso.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return SupplyPlanLineIso.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

#Region "Record level properties"
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0. OpenRecord, Clone and the RecordData setter all treat 0 as
            ' "not yet saved".
            If IsDBNull(mDataRow.Item(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.Id)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, and the getter then reports that as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item(FieldNames.Id) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.Id) = value
            End If
        End Set
    End Property


    <DisplayName("Supply Plan Line")>
    <RadPropertyKey(TABLE_NAME, SupplyPlanLineIso.DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Supply Plan Line is required")>
    <UIHint("DDLSupplyPlanLines")>
    <RadListFilter(True, 0)>
    Public Property SupplyPlanLineId() As Integer
        Get
            ' The value converts implicitly from Object to Integer. Because mDataTableInit gives
            ' this column a default of 0, a fresh row reads 0, which ValidateRecord then reports
            ' as unspecified.
            Return mDataRow.Item(SupplyPlanLineIso.DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow.Item(SupplyPlanLineIso.DISPLAY_FIELDNAME) = value
        End Set
    End Property

    Public ReadOnly Property SupplyPlanLine() As SupplyPlanLine
        Get
            ' On first access the parent is created on the same system arguments and transaction,
            ' and AddNew gives it a row so that its ID can be read below.
            If _supplyPlanLine Is Nothing Then
                _supplyPlanLine = New SupplyPlanLine(mSysArgs, mDbTransaction)
                _supplyPlanLine.AddNew()
            End If
            With _supplyPlanLine
                ' The parent is reloaded only when its ID differs from the stored foreign key. The
                ' value -1 resets it to a blank new record, and any other value is opened from the
                ' database.
                If CInt(.ID) <> SupplyPlanLineId Then
                    If SupplyPlanLineId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(SupplyPlanLineId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before the throw, so the next access starts
                            ' again with a new instance. The With block still refers to the old
                            ' instance, so ClassNameAsWords in the message is read from it.
                            _supplyPlanLine = Nothing
                            Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplyPlanLine
        End Get
    End Property



    <DisplayName("ISOWeek")>
    <RadPropertyKey("[dbo].[SupplyPlanLineISO]", "ISOWeek")>
    <Required(ErrorMessage:="ISOWeek is required")>
    Public Property IsoWeek() As Integer
        Get
            Return mDataRow.Item("ISOWeek")
        End Get
        Set(value As Integer)
            mDataRow.Item("ISOWeek") = value
        End Set
    End Property

    <DisplayName("Total")>
    <RadPropertyKey("[dbo].[SupplyPlanLineISO]", "Total")>
    <Required(ErrorMessage:="Total is required")>
    Public Property Total() As Integer
        Get
            Return mDataRow.Item("Total")
        End Get
        Set(value As Integer)
            mDataRow.Item("Total") = value
        End Set
    End Property

    <DisplayName("Year")>
    <RadPropertyKey("[dbo].[SupplyPlanLineISO]", "Year")>
    <Required(ErrorMessage:="Year is required")>
    Public Property Year() As Integer
        Get
            Return mDataRow.Item("Year")
        End Get
        Set(value As Integer)
            mDataRow.Item("Year") = value
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[SupplyPlanLineISO]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' AddNew and the column default both put EmptyDateValue here, so a row built by this
            ' class does not hold DBNull in this column.
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(value As Date)
            'DB does not allow Nulls so set date field to minimum if parameter passed in is notSet.
            If value = Nothing Then value = Constants.EmptyDateValue
            'Set the RecordIsDeleted on the record level when the deleted date has been set
            RecordIsDeleted = (DateTime.Compare(value, Constants.EmptyDateValue) <> 0)
            ' By this point value is either a real date or EmptyDateValue. In VB, Nothing for a
            ' Date compares equal to Date.MinValue, so passing Date.MinValue also clears
            ' RecordIsDeleted.
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[SupplyPlanLineISO]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull column reads as Nothing, which is Date.MinValue for a Date. The column is
            ' not part of the INSERT or UPDATE text, so the Date.Now set by AddNew is never
            ' written, and the stored value is whatever the table supplies.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[SupplyPlanLineISO]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The stamp is Nothing until a record has been loaded or saved. After a save,
            ' SaveRecord copies the database's new stamp back into this column, and the next
            ' update and IsTimeStampCurrent both match against it.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow.Item("ConcurTimeStamp")
            End If
        End Get
        Set(value() As Byte)
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region "Record level methods"
    Public Overrides Sub AddNew()
        ' Marking the record as new makes the next SaveRecord choose the INSERT command. Setting
        ' OldId to 0 means no existing row is targeted.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        ' The new row takes the column defaults from mDataTableInit: integers are 0, DeletedDate
        ' is EmptyDateValue and ConcurTimeStamp is empty. Values from the previous record are not
        ' carried over.
        mDataRow = CreateDataRow()

        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but sets the key to 0 and marks the record new, so the
    ''' next SaveRecord inserts a copy. The old ConcurTimeStamp is still in the row, but on insert
    ''' the stamp parameter is output-only, so that value is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        Me.mDataRow.Item(FieldNames.Id) = 0
    End Sub


    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull value answers False without querying. Any other value becomes an id-equals
        ' filter that goes through the filter overload.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As FilterArguments = New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance is built only to get a blank row from its table. The base overload
        ' then sets up the caller's row using the column list in FieldNames.
        Dim dat As DataTable = New SupplyPlanLineIso(mSysArgs, mDbTransaction).mDataTable
        Dim datRow As DataRow = dat.NewRow
        InitDataRow(dataRow, datRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so both 0 and Nothing are rejected with Fail before any query
        ' runs. A non-numeric string makes CInt throw. A value such as 7 becomes the filter
        ' SupplyPlanLineISOId = 7.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As FilterArguments = New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        Dim zalbeRexEventAction As IObjectEvents.zalbeRexAction

        ' The action is fixed before the save because mbIsNew is cleared only after a successful
        ' insert, and the same action is passed to both the audit and the broadcast.
        If mbIsNew Then
            zalbeRexEventAction = IObjectEvents.zalbeRexAction.zalbeRexInsert
        Else
            zalbeRexEventAction = IObjectEvents.zalbeRexAction.zalbeRexUpdate
        End If

        ' Thick and HTML5 clients hand the whole save to DalvaVanProvider. None of the local
        ' validation, concurrency handling, ID copy-back or audit below runs for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thick, ISystemArguments.ClientTypeIndex.HTML5
                Dim dataProviderResult As New MethodResult()

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, dataProviderResult.ErrorMessage) Then
                    If broadCastEvents Then
                        ' The broadcast uses this object's ID as it stands after the provider
                        ' call, and only when the caller asked for events.
                        Broadcast(zalbeRexEventAction, ID)
                    End If
                    dataProviderResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    dataProviderResult.Result = IMethodResult.MethodResultStatus.DataProviderFail
                End If
                SaveRecord = dataProviderResult
            Case Else
                ' The flag is cleared at the start of every local save. It is set back to True
                ' only when the command below affects no rows.
                ReOpenRequired = False

                'IMPORTANT - This object is not designed to be added to, and saved directly to a Parent object, so the steps to notify the parent are not implemented here.

                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Field errors and the database concurrency check go into one list, so the caller
                ' receives them together. Any entry at all stops the save before the change check
                ' and before any write.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                If Not HasChanges Then
                    ' An unchanged record returns Success without touching the database. No audit
                    ' or broadcast happens, and mbIsNew and OldId keep their values.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' mbIsNew is passed both to choose the INSERT or UPDATE text and as the insert
                    ' flag that sets the direction of the timestamp parameter, so the two always
                    ' agree here.
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    'Check if the user has tried to save a new or updated record that has been updated my another user since the data was collected.
                    If rowsAffected = 0 Then
                        'In the event of a concurrency error this object needs refreshing before the next save can take place
                        ReOpenRequired = True

                        Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
                    End If
                    If mbIsNew Then
                        'Obtain the value of the IDENT_INT fields/s(primary key) in the newly inserted record
                        mDataRow.Item(FieldNames.Id) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    ' With the constant as defined in FieldNames, this test always passes. Storing
                    ' the new stamp is what lets the next update's WHERE clause match the row.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        'Update the local time stamp with the db time stamp.
                        mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs while the row still holds its pending changes. AcceptChanges
                    ' afterwards makes the current values the row's original values.
                    SaveRecordAudit(zalbeRexEventAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(zalbeRexEventAction, ID)
                    End If
                    ' OldId takes the saved key, so a later update's @WhereId targets this row
                    ' even if ID is changed in memory.
                    OldId = ID

                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception, including one thrown by the audit or the broadcast, becomes a
                    ' failed result. The flags are left as they were when the failure happened, so
                    ' mbIsNew may still be True.
                    result = New MethodResult("Error Saving " + ClassNameToText, ex)
                End Try
                Return result
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thick, ISystemArguments.ClientTypeIndex.HTML5
                Dim dataProviderResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, dataProviderResult.ErrorMessage) Then
                    dataProviderResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    dataProviderResult.Result = IMethodResult.MethodResultStatus.DataProviderFail
                End If
                SaveCheckedListData = dataProviderResult
            Case Else
                ' On the non-provider path, each checked value triggers AddNew followed by
                ' SaveRecord(False) on this same instance whenever RecordExists finds no match for
                ' the cleared filter. The loop stops at the first save that does not succeed.
                Dim iParentId As Integer = CInt(parentId)

                Dim filterClearedArgs As FilterArguments = New FilterArguments

                With filterClearedArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim iChildId As Integer = CInt(checkedValues(i))

                        .ClearFilterParameters()

                        If Not RecordExists(filterClearedArgs) Then
                            AddNew()

                            Dim result As IMethodResult = SaveRecord(False)

                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim iChildId As Integer = CInt(unCheckedValues(i))

                        .ClearFilterParameters()
                        ' Each unchecked value is looked up by SupplyPlanLineISOId, and a match is
                        ' deleted by filter with events off and warnings ignored. EnforceDelete is
                        ' set True and stays set on this instance afterwards.
                        .Id("=") = iChildId

                        If RecordExists(filterClearedArgs) Then

                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterClearedArgs, False, True)

                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With
                SaveCheckedListData = New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select


    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#Region "Data Access Save CRUD Helper methods (Create SqlCommand obj, add params, then call base proc with these)"
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim result As DbCommand
        ' The INSERT or UPDATE choice follows mbIsNew, not bIsInsert. bIsInsert only decides the
        ' direction of the timestamp parameter.
        If mbIsNew Then
            result = Me.CreateInsertDbCommand(myDb)
        Else
            result = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, result, bIsInsert)
        Return result
    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim insertSQL As StringBuilder = New StringBuilder
        ' The column list and the VALUES list must stay in the same order and use the same names
        ' as the parameters added in SaveRecordDbCommandCreateAddParameters. CreatedDateTime and
        ' ConcurTimeStamp are left for the table to fill.
        insertSQL.Append("INSERT INTO [dbo].[SupplyPlanLineISO](")

        insertSQL.Append(SupplyPlanLineIso.DISPLAY_FIELDNAME)

        insertSQL.Append(", ISOWeek")

        insertSQL.Append(", Total")

        insertSQL.Append(", Year")

        insertSQL.Append(", DeletedDate")

        insertSQL.Append(") VALUES(")

        insertSQL.Append(" @SupplyPlanLineId")

        insertSQL.Append(", @ISOWeek")

        insertSQL.Append(", @Total")

        insertSQL.Append(", @Year")

        insertSQL.Append(", @DeletedDate")

        ' The second statement runs in the same batch and reads back the new identity and its
        ' stamp into the output parameters. SCOPE_IDENTITY() returns only the identity created in
        ' this scope, not one created by a trigger on another table.
        insertSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplyPlanLineISO] WHERE SupplyPlanLineISOId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(insertSQL.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        ' Set up the update command sql
        Dim UpdateSQL As StringBuilder = New StringBuilder
        UpdateSQL.Append("UPDATE [dbo].[SupplyPlanLineISO] SET ")
        ' The SET clause comes from the base class's SaveRecordUpdateSQLGet, so its parameter
        ' names must match the ones added for the fields below.
        UpdateSQL.Append(Me.SaveRecordUpdateSQLGet)
        ' The WHERE clause matches both the original key and the stamp loaded with the record. If
        ' another user has saved the row since, its stamp has changed, no rows are affected, and
        ' SaveRecord returns Concurrency.
        UpdateSQL.Append(" WHERE SupplyPlanLineISOId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        UpdateSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplyPlanLineISO] WHERE SupplyPlanLineISOId=@WhereId")

        'Get the database command
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(UpdateSQL.ToString)
        ' WhereId is bound from OldId rather than ID, so the update always targets the row the
        ' record was loaded or last saved as.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Add parameters
        myDb.AddInParameter(myDbCommand, SupplyPlanLineIso.DISPLAY_FIELDNAME, DbType.Int32, SupplyPlanLineId)
        ' Each parameter name matches a placeholder in the INSERT text and in the base-built SET
        ' clause. A mismatch fails at execution, not when the command is built.
        myDb.AddInParameter(myDbCommand, "ISOWeek", DbType.Int32, IsoWeek)
        myDb.AddInParameter(myDbCommand, "Total", DbType.Int32, Total)
        myDb.AddInParameter(myDbCommand, "Year", DbType.Int32, Year)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The cast to SqlCommand means this command must come from a SQL Server Database object.
        ' Any other provider's command would fail the cast.
        Dim param As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the stamp is only received from the batch. On update it carries the loaded
            ' stamp into the WHERE clause and receives the new stamp afterwards.
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If

        ' ReturnId is an output on both commands: the insert sets it to the new identity and the
        ' update sets it to @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region "Validate Record"
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Every required integer treats 0 as "not specified", so a Total of 0 is rejected while
        ' negative values pass. A record with IsoWeek 0 and Total 0 returns two errors, one for
        ' each field.
        If Me.SupplyPlanLineId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Supply Plan Line must be specified."))
        End If
        If Me.IsoWeek = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.IsoWeek, "ISOWeek must be specified."))
        End If
        If Me.Total = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.Total, "Total must be specified."))
        End If
        If Me.Year = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.Year, "Year must be specified."))
        End If

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' This hook runs a query on every local save, even for an unchanged record, because
        ' SaveRecord calls it before checking HasChanges.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this early return does not happen
        ' with the current FieldNames.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filterArgs As FilterArguments = New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            ' The check is by OldId, the key the record was loaded as, together with the stamp it
            ' was loaded with. The base overload decides whether a row matches both.
            .Id("=") = OldId

            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "Delete Records"
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer 0. A Long 0 or the string "0" is not equal to it
        ' and goes on to the delete path.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " + Me.ClassNameAsWords + " & record where SupplyPlanLineISOId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thick, ISystemArguments.ClientTypeIndex.HTML5
                Dim dataProviderResult As IMethodResult = New MethodResult()
                ' EnforceDelete is passed through as it currently stands on this instance, so an
                ' earlier call that set it still affects this delete.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, dataProviderResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.zalbeRexDelete, value)
                    End If
                    dataProviderResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    dataProviderResult.Result = IMethodResult.MethodResultStatus.DataProviderFail
                End If
                DeleteRecord = dataProviderResult
            Case Else
                Try
                    Dim result As IMethodResult = OpenRecord(value)


                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        'Record has been enforce deleted elsewhere, and can't be undeleted, on each subsequent 'soft' delete - do nothing, as not concurrency error
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' DeleteRecordOK is always called with ignoreWarnings True here, whatever the
                    ' caller passed.
                    result = DeleteRecordOK(value, True)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                    ' The steps run in a fixed order: open, check, remove children, delete this
                    ' row, then flag, audit and broadcast. Any step that fails returns before the
                    ' row's own delete command runs.
                    result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim myFilterArguments As FilterArguments = New FilterArguments
                    With myFilterArguments
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With

                    ' The delete command is built by the base class from the id filter. Its
                    ' affected row count is not checked, so the method returns Success even when
                    ' no rows are affected.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(myFilterArguments)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.zalbeRexDelete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' Only an SqlException with this exact Number is reported through the
                    ' foreign key message; every other failure gets the generic delete
                    ' message.
                    If TypeOf ex Is SqlClient.SqlException Then
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Supply Plan Line Iso' Record: " + ex.Message, ex)
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as Fail with no messages.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thick, ISystemArguments.ClientTypeIndex.HTML5
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                DeleteRecordOK = result
            Case Else
                Dim strObjectNameAsWords As String = Me.ClassNameAsWords

                ' Nothing on this path writes a message into result, so this branch and the
                ' warning check below both fall through. The method returns Success whether or not
                ' warnings are ignored.
                If Len(result.ErrorMessage) > 0 Then
                    'There was some error with deleting so return with the result object's error message
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(result.WarningMessage) > 0 Then
                    'There was some issues deleting so return with the result object's warning message
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built with the system arguments only, without mDbTransaction, and
        ' the base overload carries out the deletes through it.
        Return DeleteRecordsByIds(New SupplyPlanLineIso(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As FilterArguments = New FilterArguments

        ' A fresh FilterArguments holds only the default deleted-date parameter from its
        ' constructor. The delete runs with events off and warnings not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' There are no child tables to remove, so this returns Success straight away.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Supply Plan Line Iso", ex)
        End Try
    End Function

    'Create a local instance of the FilterArguments() class.
    Private Function GetDeleteFilterArguments() As SupplyPlanLineIso.FilterArguments
        Dim filterArgs As SupplyPlanLineIso.FilterArguments = New SupplyPlanLineIso.FilterArguments()
        ' When EnforceDelete is set, the parameters the constructor added are cleared, so the
        ' delete filter does not carry the default deleted-date parameter.
        If EnforceDelete = True Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
    Public Function DeleteRecordsBySupplyPlanLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As SupplyPlanLineIso.FilterArguments = GetDeleteFilterArguments()
        ' All rows for the given supply plan line are removed in one filtered delete.
        filterArgs.SupplyPlanLineId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


#End Region

#Region "Re-Activate Supply Plan Line Iso"
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Return
        ' The work is done on a separate instance, so the record held by this object is left
        ' unchanged.
        Dim replacerBO As New SupplyPlanLineIso(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = replacerBO.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        ' One minute is subtracted from the stored deleted date before it is cleared. A record
        ' deleted at 10:15 passes 10:14 to ReActivateChildRecords.
        Dim originalDeletedDateTime As Date = replacerBO.DeletedDate.AddMinutes(-1)

        ' Setting EmptyDateValue clears RecordIsDeleted through the DeletedDate setter before the
        ' save. A failed open or save throws ApplicationException.
        replacerBO.DeletedDate = Constants.EmptyDateValue
        result = replacerBO.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        Me.ReActivateChildRecords(value, originalDeletedDateTime)
    End Sub

    ''' <summary>
    ''' There are no child records here, so this has nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub
#End Region

#Region "Fetch Methods"
    Public Function SupplyPlanLineIsos() As IQueryable(Of SupplyPlanLineIso)
        ' A new FilterArguments brings its default deleted-date parameter, so only rows passing
        ' that filter are loaded.
        Return SupplyPlanLineIsos(New FilterArguments)
    End Function
    Private Function SupplyPlanLineIsos(filterArgs As IFilterArguments) As IQueryable(Of SupplyPlanLineIso)
        Dim recordsList As New List(Of SupplyPlanLineIso)
        Dim datTable As DataTable
        Dim record As SupplyPlanLineIso
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim Sqlselect As String = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, Sqlselect)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Each row becomes its own instance on the same system arguments and transaction, loaded
        ' with OpenRecordByDataRow.
        For Each row As DataRow In datTable.Rows
            record = New SupplyPlanLineIso(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            recordsList.Add(record)
        Next

        ' The IQueryable wraps an in-memory array, so any further LINQ runs in memory against the
        ' loaded objects, not as SQL.
        Return recordsList.ToArray.AsQueryable


    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim ReturnValue As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thick, ISystemArguments.ClientTypeIndex.HTML5
                ReturnValue = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Dim selectSql As String
                Dim sqlOrderBySort As String
                Dim innerJoinSQL As String
                ' Only the empty optional argument is supported. Any other value throws before a
                ' command is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        sqlOrderBySort = LIST_SQL_ORDER_BY
                        innerJoinSQL = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim listWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                ' The WHERE text built from the filter and the fixed ORDER BY are passed to the
                ' command builder separately from the select text.
                Using lCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, listWhere, sqlOrderBySort, innerJoinSQL)
                    ReturnValue = Data.ExecuteDataTable(mSysArgs, mDbTransaction, lCommand)
                End Using
        End Select
        Return ReturnValue
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim listOrderBySort As String
        Dim orderBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                orderBySql = ""
                Dim selectSql As String = ""
                ' The LEFT OUTER JOIN keeps ISO rows whose line has no match, and the display
                ' column is taken from the joined table. For such rows the Supply Plan Line column
                ' comes back NULL.
                sql = "SELECT  [dbo].[SupplyPlanLineISO].SupplyPlanLineISOId As [ID], " &
                    "[dbo].[SupplyPlanLine].SupplyPlanLineId AS [Supply Plan Line] " &
                    "FROM [dbo].[SupplyPlanLineISO]  " &
                        "LEFT OUTER JOIN [dbo].[SupplyPlanLine] ON " &
                            "[dbo].[SupplyPlanLineISO].SupplyPlanLineId = [dbo].[SupplyPlanLine].SupplyPlanLineId"
                ' Rows are sorted by the line's ID, while orderBySql stays empty. The base
                ' overload receives both.
                listOrderBySort = " ORDER BY dbo.SupplyPlanLine.SupplyPlanLineId ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim listWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, listWhere, listOrderBySort, orderBySql)
    End Function
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields As String() = {}

        ' The field list starts empty, so the uniqueness test is given no mapped fields to
        ' compare.
        uniqueFields = GetMappedFieldNames(uniqueFields)

        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced by a new FilterArguments, so the default deleted-date
        ' parameter still applies.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sql As String
        Dim innerJoinSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The columns are aliased to display captions, including the timestamp, which the
                ' caller can use for later concurrency checks.
                sql = "SELECT " &
                    "[dbo].[SupplyPlanLineISO].SupplyPlanLineISOId AS [ID], " &
                    "[dbo].[SupplyPlanLineISO].SupplyPlanLineId AS [Supply Plan Line], " &
                    "[dbo].[SupplyPlanLineISO].ISOWeek AS [ISOWeek], " &
                    "[dbo].[SupplyPlanLineISO].Total AS [Total], " &
                    "[dbo].[SupplyPlanLineISO].Year AS [Year], " &
                    "[dbo].[SupplyPlanLineISO].DeletedDate AS [Deleted Date], " &
                    "[dbo].[SupplyPlanLineISO].ConcurTimeStamp AS [Concur Time Stamp] " &
                "FROM [dbo].[SupplyPlanLineISO] "
                innerJoinSQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim listWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sql, listWhere, orderBySql, innerJoinSQL)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Dim ReturnValue As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thick, ISystemArguments.ClientTypeIndex.HTML5
                ReturnValue = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' The non-provider path has no named fetches, so every fetchName throws
                ' SystemException.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " + fetchName + " is not supported for " + Me.GetType.Name)
                End Select
        End Select
        Return ReturnValue
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Dim ReturnValue As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thick, ISystemArguments.ClientTypeIndex.HTML5
                ReturnValue = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are handled locally. Every call on this path returns False with
                ' the name placed in errmsg.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " + methodName + " is not supported for " + Me.GetType.Name
                        ReturnValue = False
                End Select
        End Select
        Return ReturnValue
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Dim ReturnValue As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thick, ISystemArguments.ClientTypeIndex.HTML5
                ReturnValue = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' As with the string overload, every name fails locally, with the reason written
                ' to errMsg.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " + fetchName + " is not supported for " + Me.GetType.Name
                        ReturnValue = False
                End Select
        End Select
        Return ReturnValue
    End Function

    Public Function ListAsSupplyPlanLineIsos() As List(Of SupplyPlanLineIso)
        ' This passes Nothing instead of a new FilterArguments, so unlike SupplyPlanLineIsos no
        ' default deleted-date parameter is supplied. Data.CreateCommand receives Nothing as the
        ' filter.
        Return ListAsSupplyPlanLineIsos(Nothing)
    End Function
    Private Function ListAsSupplyPlanLineIsos(filterArgs As IFilterArguments) As List(Of SupplyPlanLineIso)
        Dim recordsList As New List(Of SupplyPlanLineIso)
        Dim datTable As DataTable
        Dim record As SupplyPlanLineIso
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim Sqlselect As String = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, Sqlselect)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As DataRow In datTable.Rows
            record = New SupplyPlanLineIso(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            recordsList.Add(record)
        Next

        Return recordsList
    End Function

#Region "Object Specific Fetch methods"

#Region "Fetch by SupplyPlanLineISO"
    Public Function SupplyPlanLineIsosBySupplyPlanLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of SupplyPlanLineIso)
        Dim filterArgs As FilterArguments = New FilterArguments
        ' The deleted-date condition uses ">=", so the result holds the line's rows whose
        ' DeletedDate is on or after the given value, combined with the line filter.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplyPlanLineId("=") = value
        Return SupplyPlanLineIsos(filterArgs)
    End Function

    Public Function ListAsDataTableBySupplyPlanLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplyPlanLineId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplyPlanLineIsosBySupplyPlanLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of SupplyPlanLineIso)
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplyPlanLineId("=") = value
        Return ListAsSupplyPlanLineIsos(filterArgs)
    End Function

    Public Function FetchListForComboControlBySupplyPlanLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplyPlanLineId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "Fetch by DeletedDate"
    Public Function SupplyPlanLineIsosByDeletedDate(ByVal value As Date) As IQueryable(Of SupplyPlanLineIso)
        Dim filterArgs As FilterArguments = New FilterArguments
        ' Only the ">=" condition on DeletedDate is set here, with no other filter.
        filterArgs.DeletedDate(">=") = value
        Return SupplyPlanLineIsos(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplyPlanLineIsosByDeletedDate(ByVal value As Date) As List(Of SupplyPlanLineIso)
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsSupplyPlanLineIsos(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#End Region

#Region "Record Count"
    Public Function RecordCountBySupplyPlanLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplyPlanLineId("=") = value
        ' The count uses the same line and ">=" deleted-date conditions as the fetches above, so
        ' it matches the number of rows they return.
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#End Region

#Region "Class construction and destruction"

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then gives the class its display name and switches on
    ''' deleted-date handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' The getter copies the whole row into a dictionary keyed by column through the Data
            ' helper.
            Return Data.DataRowToRecordData(mDataRow)
        End Get

        Set(value As Dictionary(Of Object, Object))
            ' The setter creates a row first if none exists, then copies the dictionary into it.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId takes the incoming key so that a later update targets it. A key of 12 gives
            ' OldId 12 and mbIsNew False, while a key of 0 makes the next SaveRecord insert.
            OldId = ID
            mbIsNew = CInt(mDataRow.Item(FieldNames.Id)) = 0
            ' The deletion flag is derived from the incoming DeletedDate: any value other than
            ' EmptyDateValue marks the record as deleted.
            RecordIsDeleted = (DeletedDate.CompareTo(Torvovia.Interfaces.Constants.EmptyDateValue) <> 0)
        End Set
    End Property
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim datColumn As DataColumn
            datColumn = New DataColumn(FieldNames.SupplyPlanLineIsoId, GetType(Integer))
            ' The integer defaults of 0 are what the getters and ValidateRecord see on a fresh
            ' row. 0 counts as "unspecified" for the foreign key, week, total and year.
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)


            datColumn = New DataColumn(SupplyPlanLineIso.DISPLAY_FIELDNAME, GetType(Integer))
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)

            datColumn = New DataColumn(FieldNames.IsoWeek, GetType(Integer))
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)

            datColumn = New DataColumn(FieldNames.Total, GetType(Integer))
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)

            datColumn = New DataColumn(FieldNames.Year, GetType(Integer))
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)

            datColumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            datColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(datColumn)
            ' CreatedDateTime has no default value, which is why its getter checks for DBNull.
            ' AddNew fills it locally.
            datColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(datColumn)

            ' The columns are added in the same order as FieldNames.ToArray and OpenRecordSelect.
            datColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            datColumn.DefaultValue = Nothing
            .Columns.Add(datColumn)

        End With
    End Sub
#End Region

#End Region

#Region "Supply Plan Line Iso methods"

    Public Function FetchListBySupplyPlan(ByVal supplyPlanId As Integer)

        ' The INNER JOIN restricts the result to ISO rows whose line exists and lets the WHERE
        ' clause filter on the line's SupplyPlanId.
        Dim sql As String = "SELECT [dbo].[SupplyPlanLineISO].SupplyPlanLineISOId, [dbo].[SupplyPlanLineISO].SupplyPlanLineId, [dbo].[SupplyPlanLineISO].ISOWeek, [dbo].[SupplyPlanLineISO].Total, [dbo].[SupplyPlanLineISO].Year, [dbo].[SupplyPlanLineISO].DeletedDate, [dbo].[SupplyPlanLineISO].ConcurTimeStamp FROM [dbo].[SupplyPlanLineISO] INNER JOIN [dbo].[SupplyPlanLine] ON [dbo].[SupplyPlanLineISO].SupplyPlanLineId = [dbo].[SupplyPlanLine].SupplyPlanLineId "

        ' The Integer argument is concatenated as digits: supplyPlanId 5 gives "WHERE
        ' [dbo].[SupplyPlanLine].SupplyPlanId = 5".
        Dim listWhere As String = "WHERE [dbo].[SupplyPlanLine].SupplyPlanId = " & supplyPlanId
        Dim listOrderBySort As String = ""
        Dim orderBySql As String = ""
        Dim innerJoinSQL As String = ""

        listOrderBySort = ""

        ' No filter arguments and no ordering are passed, so rows come back in whatever order the
        ' database returns. The result type is Object.
        Return FetchList(Nothing, sql, listWhere, orderBySql, innerJoinSQL)

    End Function

    Public Function UpdateSupplyPlanLineISOs(supplyPlanLineId As Integer, isoTotals As List(Of KeyValuePair(Of Tuple(Of Integer, Integer), Integer))) As IMethodResult
        'Delete the existing ISOs
        EnforceDelete = True
        ' EnforceDelete is set before the delete and stays set on this instance afterwards. If the
        ' delete fails, the method returns before inserting anything.
        Dim result As IMethodResult = DeleteRecordsBySupplyPlanLineId(supplyPlanLineId, False, True)

        If Not result.Result = IMethodResult.MethodResultStatus.Success Then
            Return result
        End If

        ' A single worker instance is reused for every insert. AddNew gives it a fresh row and
        ' marks it new each time.
        Dim iso As New SupplyPlanLineIso(mSysArgs, mDbTransaction)

        For Each isoTotal As KeyValuePair(Of Tuple(Of Integer, Integer), Integer) In isoTotals
            ' Each key holds the week in Item1 and the year in Item2, and the value is the total.
            ' Keys (12, n) and (13, n) with totals 40 and 0 produce one row: week 12, total 40.
            If isoTotal.Value <> 0 Then
                iso.AddNew()
                iso.SupplyPlanLineId = supplyPlanLineId
                iso.IsoWeek = isoTotal.Key.Item1
                iso.Year = isoTotal.Key.Item2
                iso.Total = isoTotal.Value

                result = iso.SaveRecord()

                If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                    ' The loop stops at the first failed save. Rows already inserted remain within
                    ' the shared transaction, which belongs to the caller.
                    Return result
                End If
            End If
        Next
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

#End Region

    ''' <summary>
    ''' Each setter records a condition keyed by table and column, with a type and an operator. For
    ''' example, Id("=") = 7 becomes SupplyPlanLineISOId = 7. Each getter reads back the stored
    ''' value, falling back to a default when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Control Code to maintain code separately"
        Public Sub New()
            MyBase.New()
            ' Every new instance starts with a deleted-date parameter on this table, which is why
            ' fetches built from a new FilterArguments are filtered by deleted date.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

#Region "Support methods for user filter expressions"


        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator and returns the stored value, or 0 when none is
                ' set.
                Return GetFilterValue(Of Integer)(SupplyPlanLineIso.TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(value As Integer)
                SetFilter(SupplyPlanLineIso.TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, SupplyPlanLineIso.DISPLAY_FIELDNAME)> Public Property SupplyPlanLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SupplyPlanLineIso.TABLE_NAME, SupplyPlanLineIso.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)

                SetFilter(SupplyPlanLineIso.TABLE_NAME, SupplyPlanLineIso.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property IsoWeek(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SupplyPlanLineIso.TABLE_NAME, "ISOWeek", 0)
            End Get
            Set(value As Integer)
                SetFilter(SupplyPlanLineIso.TABLE_NAME, "ISOWeek", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Total(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SupplyPlanLineIso.TABLE_NAME, "Total", 0)
            End Get
            Set(value As Integer)
                SetFilter(SupplyPlanLineIso.TABLE_NAME, "Total", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Year(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SupplyPlanLineIso.TABLE_NAME, "Year", 0)
            End Get
            Set(value As Integer)
                SetFilter(SupplyPlanLineIso.TABLE_NAME, "Year", DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey("[dbo].[SupplyPlanLineISO]", "DeletedDate")> Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                ' Date.MinValue is returned when no deleted-date value is stored.
                Return GetFilterValue(Of Date)(SupplyPlanLineIso.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(SupplyPlanLineIso.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets both bounds of the deleted-date range through the base class in one call.
            SetDateRange(SupplyPlanLineIso.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        <RadPropertyKey("[dbo].[SupplyPlanLineISO]", "CreatedDateTime")> Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(SupplyPlanLineIso.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(SupplyPlanLineIso.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(SupplyPlanLineIso.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        <RadPropertyKey("[dbo].[SupplyPlanLineISO]", "ConcurTimeStamp")> Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                ' Nothing is returned when no stamp is stored. The setter filters on the raw bytes
                ' as Binary.
                Return GetFilterValue(Of Byte())(SupplyPlanLineIso.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As [Byte]())
                SetFilter(SupplyPlanLineIso.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region
#End Region
    End Class

    ''' <summary>
    ''' Id and SupplyPlanLineIsoId name the same key column: Id is used for key handling and
    ''' SupplyPlanLineIsoId when defining columns.
    ''' </summary>
    Public Class FieldNames

        Public Sub New()
        End Sub

        Public Const Id As String = "SupplyPlanLineISOId"

        Public Const SupplyPlanLineIsoId As String = "SupplyPlanLineISOId"

        Public Const SupplyPlanLineId As String = "SupplyPlanLineId"

        Public Const IsoWeek As String = "ISOWeek"

        Public Const Total As String = "Total"

        Public Const Year As String = "Year"

        Public Const DeletedDate As String = "DeletedDate"

        Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"


        ''' <summary>
        ''' The select has no WHERE clause. Filters are appended by Data.CreateCommand in the fetch
        ''' methods that use it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SupplyPlanLineISOId, SupplyPlanLineId, ISOWeek, Total, Year, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplyPlanLineISO]"

        Public Shared Function ToArray() As String()
            ' Lists all eight columns in the same order as mDataTableInit. InitDataRow and
            ' GetFieldNames both rely on this list, so a new column must be added here as well.
            Return {SupplyPlanLineIsoId, SupplyPlanLineId, IsoWeek, Total, Year, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

End Class
