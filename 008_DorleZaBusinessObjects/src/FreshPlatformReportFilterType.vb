' Maps one table of description rows to a business object that opens, validates, saves, deletes
' and reactivates single rows, and lists rows as objects, queryables or DataTables. Each instance
' keeps its state in mDataRow, a row of the typed mDataTable built by mDataTableInit. OldId holds
' the key the row was loaded or last saved under, and mbIsNew decides whether the next save
' inserts or updates. Writes use optimistic concurrency on the ConcurTimeStamp column: an update
' must match the stored stamp, and every successful write reads the new stamp back into the row.
' The nested FilterArguments and FieldNames classes supply the filter conditions and column names
' that the queries here build on.
Option Strict Off

Imports DorleZa.Models
Imports Torvovia.Interfaces

''' <summary>
''' Each instance holds one row of the table in mDataRow. For WPF and Web clients, writes and most
''' reads go through DalvaVanProvider. Other client types use SQL directly on mDb inside
''' mDbTransaction.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()>
Public Class FreshPlatformReportFilterType
    Inherits Torvovia.Core.BaseBusinessClass

#Region "Shared Code"

    ''' <summary>
    ''' Column name of the description. It serves as the DataRow column, the display and find
    ''' member, the filter key and the SQL parameter name, so changing it changes all of these at
    ''' once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "FreshPlatformReportFilterTypeDescription"

    ''' <summary>
    ''' Readable class name. NewCommon copies it into ClassNameAsWords, which DeleteRecord puts into
    ''' its missing-key message.
    ''' </summary>
    Public Const ClassNameToText = "Fresh Platform Report Filter Type"
    ''' <summary>
    ''' Schema-qualified, bracketed table name used as the table key for every filter set through
    ''' FilterArguments and in the RadPropertyKey attributes. The SQL strings spell the table out
    ''' separately, so renaming the table means changing both.
    ''' </summary>
    Public Const TABLE_NAME = "[dbo].[FreshPlatformReportFilterType]"

    Public SkipDbUniquesness As Boolean

#End Region

#Region "Sql definitions"

    '---------------------------------------------------------------------------------------------------------------
    '----------------------------------------- RECORD PROTECTION------------------------------------------
    '------------    Used to prevent 2 or more updates from overwriting each other.   ------------
    '---------------------------------------------------------------------------------------------------------------
    Private Const ConcurrencyErrorMessage As String = _
                            "This record has been modified by another user."

#Region "CRUD"

    '---------------------------------------------------------------------------------------------------------------
    '----------------------------------------------- CREATE (Factory) -----------------------------------------------
    '---------------------------------------------------------------------------------------------------------------
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        ' Returns the nested FilterArguments, so filters built through this factory get this
        ' table's field setters and the default deleted-date parameter that its constructor adds.
        Return New FilterArguments
    End Function

    '---------------------------------------------------------------------------------------------------------------
    '-------------------------------------------- RETRIEVE (Fetch, Load,...) ------------------------------------------
    '---------------------------------------------------------------------------------------------------------------
    Private Const LIST_SQL As String = _
        "SELECT FreshPlatformReportFilterTypeId," & _
                " FreshPlatformReportFilterTypeDescription As [Fresh Platform Report Filter Type Description]" & _
        " FROM [dbo].[FreshPlatformReportFilterType]"

    ''' <summary>
    ''' Appended after the WHERE clause by the legacy path of ListAsDataTable. LIST_SQL aliases the
    ''' description to a spaced header, so readers of that DataTable see the alias, while the sort
    ''' uses the real column name.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = _
                " ORDER BY FreshPlatformReportFilterTypeDescription"

#End Region

#End Region

#Region " Properties"


    '---------------------------------------------------------------------------------------------------------------
    '-------------------------------------------------- PRESENTATION ---------------------------------------------------
    '---------------------------------------------------------------------------------------------------------------
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Dim strFieldName As String

        ' Turns a member name used in a filter expression into the column to query, and allows
        ' only the key, the description and the three housekeeping columns. For example, a member
        ' named ID becomes FreshPlatformReportFilterTypeId, while a member such as
        ' UniqueDescription falls to Case Else and throws NotSupportedException.
        Select Case m.Name

            Case "ID"
                strFieldName = FreshPlatformReportFilterType.FieldNames.FreshPlatformReportFilterTypeId
            ' The property name equals the column name held in DISPLAY_FIELDNAME, so the name maps
            ' to itself.
            Case FreshPlatformReportFilterType.DISPLAY_FIELDNAME
                strFieldName = FreshPlatformReportFilterType.DISPLAY_FIELDNAME
            Case "DeletedDate"
                strFieldName = "DeletedDate"
            Case "CreatedDateTime"
                strFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                strFieldName = "ConcurTimeStamp"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select

        Return strFieldName

    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------
    '--------------------------------------- MISC properties/methods ---------------------------------------
    '---------------------------------------------------------------------------------------------------------------

    Public Overrides Function ToString() As String
        ' Returns UniqueDescription, so converting the object to a string gives just its
        ' description.
        Return UniqueDescription
    End Function
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is still empty when the length check runs, so the result is exactly the
            ' description. For example, a description of 'Weekly' gives 'Weekly' with no leading
            ' separator.
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(FreshPlatformReportFilterTypeDescription)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Reports the description column as the member to search on.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------
    '-------------------------------------------- SQL -------------------------------------------
    '---------------------------------------------------------------------------------------------------------------

#Region " SQL Statements"


#End Region

    '---------------------------------------------------------------------------------------------------------------
    '------------------------------------------- DATABINDING --------------------------------------------
    '---------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' Must equal the key column created in mDataTableInit and named in the WHERE clauses
            ' of the insert and update SQL.
            Return "FreshPlatformReportFilterTypeId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "FreshPlatformReportFilterTypeId"
        End Get
    End Property
    ''' <summary>
    ''' DisplayMember and ValueMember give the real column names, whereas FetchListForComboControl
    ''' and FetchList return the same columns under the aliases ID and Description.
    ''' </summary>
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

    '---------------------------------------------------------------------------------------------------------------
    '------------------------------------------- PROPERTIES --------------------------------------------
    '---------------------------------------------------------------------------------------------------------------


    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0. New rows also get 0 from the column default, and
            ' OpenRecord, DeleteRecord and the RecordData setter all treat 0 as having no key.
            Return If(IsDBNull(mDataRow("FreshPlatformReportFilterTypeId")), 0, mDataRow("FreshPlatformReportFilterTypeId"))
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull both clear the key to DBNull. Any other value is stored as given
            ' and converted by the Integer column, so a value that cannot convert throws at
            ' assignment.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("FreshPlatformReportFilterTypeId") = DBNull.Value
            Else
                mDataRow("FreshPlatformReportFilterTypeId") = value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Description")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> _
    Public Property FreshPlatformReportFilterTypeDescription() As String
        Get
            ' CType on a DBNull cell throws InvalidCastException. Rows made from mDataTable start
            ' with an empty string instead, which avoids that.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' Trim strips leading and trailing spaces, so '  Weekly ' is stored and later checked
            ' for uniqueness as 'Weekly'. VB's Trim turns Nothing into an empty string, which
            ' ValidateRecord then rejects.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' There is no DBNull guard here; the column default EmptyDateValue and AddNew keep the
            ' cell filled for rows created by this class.
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal Value As Date)
            ' Nothing for a Date is its default value, so an unset date is turned into
            ' EmptyDateValue, and RecordIsDeleted is true for any other date. Setting
            ' EmptyDateValue, as ReActivateRecord does, marks the record active again.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so it stays DBNull until AddNew or a load
            ' fills it, and this getter reports Date.MinValue instead of throwing. The INSERT
            ' built here does not send this column.
            Return If(IsDBNull(mDataRow("CreatedDateTime")), Date.MinValue, CType(mDataRow("CreatedDateTime"), Date))
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull stamp reads as Nothing. The update command sends this value as the stamp
            ' its WHERE clause must match, and a successful save overwrites it with the stamp read
            ' back.
            Return If(IsDBNull(mDataRow("ConcurTimeStamp")), Nothing, CType(mDataRow("ConcurTimeStamp"), Byte()))
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

#End Region


    '---------------------------------------------------------------------------------------------------------------
    '------------------------------------------- METHODS --------------------------------------------
    '---------------------------------------------------------------------------------------------------------------

#Region "CRUD"

    '---------------------------------------------------------------------------------------------------------------
    ' CREATE
    '---------------------------------------------------------------------------------------------------------------


    Public Overrides Sub AddNew()
        ' The flags and OldId are reset before a fresh row replaces mDataRow, so the next
        ' SaveRecord builds an INSERT and the previously loaded row is dropped from this instance.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        ' Set from the local clock; the INSERT does not send this column, so the value lives only
        ' in the in-memory row.
        mDataRow("CreatedDateTime") = DateTime.Now
        ' Written straight to the row, bypassing the DeletedDate setter; RecordIsDeleted was
        ' already cleared above, so the two agree.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Clear the Primary Key to enable saving a record as a new one.
    ''' (ie sets ID to 0 and mbIsNew = True so it can be re-saved as a new record)
    ''' </summary>
    Public Overrides Sub Clone()
        ' The rest of mDataRow, including ConcurTimeStamp, stays as loaded. The insert path only
        ' receives a stamp through an output parameter, so the copied stamp is replaced on save.
        mbIsNew = True
        OldId = 0
        mDataRow("FreshPlatformReportFilterTypeId") = 0
    End Sub

    '---------------------------------------------------------------------------------------------------------------
    ' RETRIEVE (Fetch/Load)
    '---------------------------------------------------------------------------------------------------------------

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' DBNull means no key, so the method returns False without a query. Nothing is not DBNull:
        ' it goes into the Integer Id filter, where it becomes 0.
        If IsDBNull(value) Then
            Return False
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return RecordExists(args)
        End If

    End Function

    ''' <summary>
    ''' Initialized (populates) the specified data from with the required default values.
    ''' (This is called when creating a new record).
    ''' </summary>
    ''' <param name="DataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        ' A throwaway instance on the same transaction supplies a row that carries this table's
        ' column defaults. That row, the caller's row and the field list then go to the base
        ' overload.
        Dim data As DataRow = New FreshPlatformReportFilterType(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, data, FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the base generic lookup with Integer as the key type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' The field order matches the columns built in mDataTableInit.
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        ' CInt(Nothing) is 0, so a missing value is rejected here with InvalidArgument. DBNull or
        ' non-numeric text makes CInt throw instead.
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.InvalidArgument, "Unable to open record where Id has not been specified.")
        Else
            '----------------------------------------------
            'If record look-up is via PK, proceed to the datbase
            '----------------------------------------------
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return OpenRecordByFilterArguments(args)
        End If

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Clears the default filters and matches the description with '=', which the FilterArguments
    ''' setter sends as an AnsiString parameter. It then loads through the same path as OpenRecord.
    ''' </summary>
    Public Overloads Function OpenRecordByFreshPlatformReportFilterTypeDescription(ByVal freshPlatformReportFilterTypeDescription As String) As Torvovia.Interfaces.IMethodResult
        Dim Args As New FilterArguments
        With Args
            .ClearFilterParameters()
            .FreshPlatformReportFilterTypeDescription("=") = freshPlatformReportFilterTypeDescription
        End With
        Return OpenRecordByFilterArguments(Args)
    End Function

    ''' <summary>
    ''' Uses the same single description condition as the open-by-description method, but only asks
    ''' whether a match exists.
    ''' </summary>
    Public Overloads Function RecordExistsForFreshPlatformReportFilterTypeDescription(ByVal freshPlatformReportFilterTypeDescription As String) As Boolean
        Dim Args As New FilterArguments
        With Args
            .ClearFilterParameters()
            .FreshPlatformReportFilterTypeDescription("=") = freshPlatformReportFilterTypeDescription
        End With
        Return RecordExists(Args)
    End Function


    '---------------------------------------------------------------------------------------------------------------
    ' UPDATE
    '---------------------------------------------------------------------------------------------------------------

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim result As New Torvovia.Core.MethodResult
        ' The action is fixed before saving because mbIsNew turns False on success, and the audit
        ' and broadcast must still report SaveNew for a first insert.
        Dim sa As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            sa = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.SaveNew
        Else
            sa = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.SaveUpdate
        End If

        ' WPF and Web clients send the whole object to DalvaVanProvider. The local validation, the
        ' HasChanges shortcut and the SQL below do not run on this path, and only a successful
        ' provider save is broadcast.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WPF,
                 ISystemArguments.ClientTypeIndex.Web
                '----------------------------------------------------------------------------------------------------------
                ' Use the WCF Server to do save the record data
                '----------------------------------------------------------------------------------------------------------
                Dim outcomeResult As New Torvovia.Core.MethodResult
                With outcomeResult
                    ' Any False from the provider becomes UnspecifiedError, whatever the cause.
                    ' The ErrorMessage of the result is handed to the provider together with the
                    ' object.
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(sa, ID)
                        End If
                        .Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnspecifiedError
                    End If
                End With
                Return outcomeResult

            Case Else
                '----------------------------------------------------------------------------------------------------------
                ' Direct data save (Legacy option)
                '----------------------------------------------------------------------------------------------------------
                ReOpenRequired = False
                ' ValidateRecord supplies the field checks, and ValidateRecordUsingDatabase adds
                ' the uniqueness and timestamp checks to the same list. Any entry stops the save
                ' before any SQL runs, and the list is returned inside the result.
                Dim ve As List(Of Torvovia.Interfaces.IValidateRecordResult) = Me.ValidateRecord()
                ValidateRecordUsingDatabase(ve)
                If ve.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(ve)
                End If

                '----------------------------------------------------------------------------------------------
                'If this record hasn't changed, then return Successful already without saving
                '----------------------------------------------------------------------------------------------
                If HasChanges = False Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    ' Holds the INSERT or UPDATE from SaveRecordDbCommandCreate, with the output
                    ' parameters ReturnId and ConcurTimeStamp that are read after execution.
                    Dim cmdPassword As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The returned count decides the outcome. Zero means the WHERE on key and
                    ' stamp matched no row, so the stored row changed or disappeared after it was
                    ' loaded.
                    Select Case Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdPassword)

                        Case 0
                            '-- concurrency error
                            ReOpenRequired = True
                            ' Returns before the audit and AcceptChanges, so the row keeps its
                            ' pending edits, and mbIsNew and OldId are unchanged.
                            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyError)
                        Case Else
                            '-- successful
                            If mbIsNew Then
                                ' Only inserts take the new identity from ReturnId. For updates,
                                ' ReturnId echoes @WhereId and the key in the row is already
                                ' correct.
                                mDataRow("FreshPlatformReportFilterTypeId") = CInt(mDb.GetParameterValue(cmdPassword, "ReturnId"))
                            End If
                            ' FieldNames.ConcurTimeStamp is a non-empty constant, so the fresh
                            ' stamp is always copied in. The next update then sends this new stamp
                            ' rather than the one the database has already replaced.
                            If FieldNames.ConcurTimeStamp.Length > 0 Then
                                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmdPassword, FieldNames.ConcurTimeStamp)
                            End If
                    End Select

                    '-----------------------
                    ' Insert an audit record
                    '-----------------------
                    Me.SaveRecordAudit(sa)

                    ' AcceptChanges returns the DataRow to the Unchanged state after the audit has
                    ' run, so the row's original and current values agree from here on.
                    mDataRow.AcceptChanges()

                    '-----------------------
                    ' Broadcast the update
                    '-----------------------
                    If broadCastEvents Then
                        Broadcast(sa, ID)
                    End If

                    '-----------------------
                    ' This record is no longer new
                    '-----------------------
                    OldId = ID
                    ' OldId takes the saved key only after ReturnId has been copied, so the next
                    ' UPDATE targets this row through @WhereId. mbIsNew turning False makes that
                    ' next save an update.
                    mbIsNew = False
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful

                Catch ex As Exception
                    ' Any exception in the block, including one raised by the audit or broadcast
                    ' after the SQL ran, becomes a failed result that carries the exception
                    ' instead of propagating.
                    result = New Torvovia.Core.MethodResult("Error Saving Fresh Platform Report Filter Type", ex)
                End Try
                Return result

        End Select

    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        '--------------------------------------------------------------------------------
        'Code to add or remove link records (combos) to parent records.
        '--------------------------------------------------------------------------------

        Select Case mSysArgs.ClientType
            ' WPF and Web pass the parent and both value arrays to DalvaVanProvider in one call,
            ' and a False return becomes UnspecifiedError.
            Case ISystemArguments.ClientTypeIndex.WPF,
                 ISystemArguments.ClientTypeIndex.Web
                '----------------------------------------------------------------------------------------------------------
                ' Use the WCF Server to do save the record data
                '----------------------------------------------------------------------------------------------------------
                Dim outcomeResult As New Torvovia.Core.MethodResult
                With outcomeResult
                    '----------------------------------------------------------------------------------------
                    'Modify the parent record via WCF            
                    '----------------------------------------------------------------------------------------
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnspecifiedError
                    End If
                End With
                Return outcomeResult

            Case Else
                ' CType to Integer throws for a parent id that cannot convert, before any link is
                ' touched.
                Dim parentKey As Integer = CType(parentId, Integer)

                Dim args As New FilterArguments
                With args
                    '-------------------------
                    'create all new links
                    '-------------------------
                    For i As Integer = 0 To checkedValues.Length - 1
                        ' Each checked value is converted to Integer as the loop reaches it, so an
                        ' entry that cannot convert throws after any saves made in earlier passes.
                        Dim checkedId As Integer = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()
                        If Not RecordExists(args) Then
                            '--------------------------
                            'Item does NOT exist - So create it!
                            '--------------------------
                            Me.AddNew()
                            ' Broadcast is switched off for each link save, and the first failed
                            ' save is returned at once.
                            Dim saveResult As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)
                            If saveResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                                Return saveResult
                            End If
                        End If
                    Next

                    '-------------------------
                    'remove all un-checked records
                    '-------------------------
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        ' Each unchecked id replaces the filter with a single key condition before
                        ' the existence check.
                        .Id("=") = unCheckedId
                        If RecordExists(args) Then
                            ' EnforceDelete is set on this instance and stays True for later
                            ' calls, including DeleteRecord. The delete runs with broadcast off
                            ' and warnings ignored, and the first failure is returned while
                            ' deletions made earlier in the loop are not undone here.
                            EnforceDelete = True
                            Dim deleteResult As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)
                            If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With

                ' Reached only when both loops finish. Empty arrays skip both loops and come
                ' straight here, while a Nothing array throws NullReferenceException at its
                ' Length.
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand
        ' The INSERT or UPDATE choice follows mbIsNew, while bIsInsert only sets the direction of
        ' the stamp parameter. SaveRecord passes mbIsNew for both, so they agree on that path.
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sb As New System.Text.StringBuilder
        ' The insert lists only the description and DeletedDate, because the database assigns the
        ' key as an identity. The trailing SELECT in the same batch reads that key back with
        ' SCOPE_IDENTITY, together with the new ConcurTimeStamp, into the output parameters.
        sb.Append("INSERT INTO [dbo].[FreshPlatformReportFilterType](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @FreshPlatformReportFilterTypeDescription")
        sb.Append(", @DeletedDate")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreshPlatformReportFilterType]" & _
                  " WHERE FreshPlatformReportFilterTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sb As New System.Text.StringBuilder
        sb.Append("UPDATE [dbo].[FreshPlatformReportFilterType] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' Matching on both the key and the stamp makes the update touch zero rows when someone
        ' else saved first. The follow-up SELECT copies the new stamp and the key into the output
        ' parameters.
        sb.Append(" WHERE FreshPlatformReportFilterTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreshPlatformReportFilterType] WHERE FreshPlatformReportFilterTypeId=@WhereId")

        Dim sqlCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' @WhereId uses OldId, the key the row was loaded or last saved under, so assigning ID in
        ' memory does not redirect the update. For example, a row opened with key 12 keeps
        ' updating row 12 until a save sets OldId to the new ID.
        myDb.AddInParameter(sqlCmd, "WhereId", DbType.Int32, OldId)

        Return sqlCmd

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        'Called by SaveRecordDbCommandCreate so that fields are set identically for inserts and updates.

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, FreshPlatformReportFilterTypeDescription)
        ' DeletedDate is sent from the property, so active rows store EmptyDateValue rather than
        ' NULL.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The stamp parameter is added directly to a SqlCommand, so this works only when mDb
        ' produces SqlClient commands; any other command type makes the cast throw
        ' InvalidCastException.
        Dim parmTimeStamp As Data.SqlClient.SqlParameter = CType(myDbCommand, Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no stamp yet and only receives one. An update sends the loaded stamp for
        ' the WHERE comparison and gets the new stamp back in the same parameter.
        If bIsInsert Then
            parmTimeStamp.Direction = ParameterDirection.Output
        Else
            parmTimeStamp.Direction = ParameterDirection.InputOutput
            parmTimeStamp.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is read after every successful save, but SaveRecord uses it only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


    '---------------------------------------------------------------------------------------------------------------
    '-------------------------------------------------- VALIDATION ---------------------------------------------------
    '---------------------------------------------------------------------------------------------------------------

    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' IsNullOrEmpty treats Nothing and an empty string alike. Because the setter trims, an
        ' all-space description also reaches this check as empty. The 50-character StringLength
        ' limit is not checked in this method.
        Dim result As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        '--------------------------------------------------------------------------------
        ' Standard tests
        '--------------------------------------------------------------------------------
        If String.IsNullOrEmpty(FreshPlatformReportFilterTypeDescription) Then
            result.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If


        '--------------------------------------------------------------------------------
        ' Save pass
        '--------------------------------------------------------------------------------
        Return result

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

        '----------------------------------------------------------------
        'Test the uniqueness of the description
        '----------------------------------------------------------------
        Dim args As New FilterArguments
        ' Counts other rows with the same description, leaving this one out by ID. A new record
        ' has ID 0, so every row with that description counts. For example, saving 'Weekly' as id
        ' 5 while id 9 already holds 'Weekly' gives a count of 1 and adds the error.
        With args
            .ClearFilterParameters()
            .FreshPlatformReportFilterTypeDescription("=") = FreshPlatformReportFilterTypeDescription
            .Id("<>") = ID
        End With
        If Me.RecordCount(args) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists." & _
                                                              "  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' A stale stamp is reported as a validation error, so SaveRecord returns before sending
        ' SQL. The zero-row check in SaveRecord covers changes made between this check and the
        ' update.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        'Ensure the record has not changed since it was loaded
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            ' FieldNames.ConcurTimeStamp is a non-empty constant, so this branch is not taken for
            ' this type.
            Return True
        Else
            ' Builds a filter on the loaded key OldId and the stamp this instance holds. The base
            ' overload decides from that filter whether the stored row still matches.
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id("=") = OldId
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return Me.IsTimeStampCurrent(args)
        End If

    End Function


    '---------------------------------------------------------------------------------------------------------------
    '-------------------------------------------- DELETE ---------------------------------------------------
    '---------------------------------------------------------------------------------------------------------------

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Object.Equals against a boxed Integer 0 catches only an Integer zero, so a Long 0 or the
        ' string "0" gets past this check, and a Nothing value throws NullReferenceException here.
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.InvalidArgument, String.Concat("Unable to delete ", Me.ClassNameAsWords, " & record where FreshPlatformReportFilterTypeId has not been specified."))
        End If

        Select Case mSysArgs.ClientType
            ' WPF and Web hand the key, ignoreWarnings and this instance's EnforceDelete flag to
            ' DalvaVanProvider. A successful delete is broadcast as Deleted with the key that was
            ' passed in.
            Case ISystemArguments.ClientTypeIndex.WPF,
                 ISystemArguments.ClientTypeIndex.Web
                '----------------------------------------------------------------------------------------------------------
                ' Use the WCF Server to do save the record data
                '----------------------------------------------------------------------------------------------------------
                Dim outcomeResult As New Torvovia.Core.MethodResult
                With outcomeResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, value)
                        End If
                        .Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnspecifiedError
                    End If
                End With
                Return outcomeResult

            Case Else

                '----------------------------------------------------------------------------------------------------------
                ' Direct data save (Legacy option)
                '----------------------------------------------------------------------------------------------------------
                Try
                    ' Opening the record first loads DeletedDate for the check below. On failure,
                    ' OpenRecord's own result is returned, for example InvalidArgument when the
                    ' key converts to 0.
                    Dim resultMsg As Torvovia.Interfaces.IMethodResult = Me.OpenRecord(value)

                    If resultMsg.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                        Return resultMsg
                    End If

                    ' When the stored DeletedDate is earlier than the server date and
                    ' EnforceDelete is off, the method reports success without running the delete
                    ' command. EnforceDelete, as set by SaveCheckedListData, makes the delete go
                    ' ahead.
                    If (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False) Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
                    End If

                    ' Passes True for ignoreWarnings whatever the caller passed, so only errors
                    ' stop the delete at this step.
                    resultMsg = DeleteRecordOK(value, True)
                    If resultMsg.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                        Return resultMsg
                    End If

                    ' CInt needs a numeric key here. DeleteChildren in this class always returns
                    ' Successful, so this step does not stop the delete.
                    resultMsg = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If resultMsg.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                        Return resultMsg
                    End If

                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        '----------------------------------------------------------------------------------------------
                        'Set the filter to use the Value passed to the delete procedure 
                        '----------------------------------------------------------------------------------------------
                        .Id("=") = value
                    End With

                    ' The DELETE comes from the base CreateDeleteDbCommand, built from the single
                    ' key filter. The count of affected rows is not used, so the steps after it
                    ' run even if no row was removed.
                    Using myDbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(args)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    ' Set only after the command ran without throwing; the audit and then the
                    ' broadcast follow.
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    'Raise the bCastUpdate event
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, value)
                    End If

                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)


                Catch ex As Exception
                    ' A SqlException with this Number gets the foreign-key message. Any other
                    ' failure gets generic text that includes ex.Message.
                    If TypeOf ex Is Data.SqlClient.SqlException AndAlso CType(ex, Data.SqlClient.SqlException).Number = 547 Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New Torvovia.Core.MethodResult("Error Deleting 'Fresh Platform Report Filter Type' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WPF,
                 ISystemArguments.ClientTypeIndex.Web
                '----------------------------------------------------------------------------------------------------------
                ' Use the WCF Server to do save the record data
                '----------------------------------------------------------------------------------------------------------
                Dim outcomeResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.InvalidArgument)
                With outcomeResult
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then
                        outcomeResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                    Else
                        outcomeResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.InvalidArgument
                    End If
                End With
                Return outcomeResult

            Case Else

                ' The legacy result starts as InvalidArgument with no messages. The branches then
                ' test for an error, ignoreWarnings and a warning in that order, so an error wins
                ' over ignoreWarnings while a warning does not.
                Dim result As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.InvalidArgument)

                Dim strDeletedObjectNamePlural As String = ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    Return (result)
                ElseIf ignoreWarnings Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(result.WarningMessage) > 0 Then
                    'There is some precaution with this action
                    Return result
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                    Return result
                End If

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' A new instance built from mSysArgs alone, without mDbTransaction, is handed to the base
        ' method along with the ids and flags.
        Return DeleteRecordsByIds(New FreshPlatformReportFilterType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        ' A new FilterArguments carries only the default deleted-date parameter from its
        ' constructor, so the rows removed are the ones the base delete selects with that
        ' parameter. Broadcast and ignoreWarnings are both False.
        Dim args As New FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)

    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Try
            ' There are no child records to remove for this type, so the result is Successful.
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Fresh Platform Report Filter Type", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim args As New FilterArguments
        If Me.EnforceDelete Then
            args.ClearFilterParameters()
        End If

        Return args

    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' Runs only when the DeletedDate field name is non-empty, which the FieldNames constant
        ' makes true here.
        If FieldNames.DeletedDate.Length <> 0 Then

            ' A separate instance on the same transaction does the open and the save, so this
            ' instance's own row stays as it was.
            Dim df As New FreshPlatformReportFilterType(mSysArgs, mDbTransaction)
            Dim sqlResult As Torvovia.Interfaces.IMethodResult = df.OpenRecord(value)
            If sqlResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                ' Failures throw ApplicationException with the result's message instead of
                ' returning a result.
                Throw New ApplicationException(sqlResult.ErrorMessage)
            End If
            ' The old date is captured before it is cleared and moved one minute earlier;
            ' ReActivateChildRecords receives that value. For example, a record deleted at 10:30
            ' passes 10:29.
            Dim dtOldDeletedDate As Date = df.DeletedDate.AddMinutes(-1)
            ' Setting EmptyDateValue through the property also clears RecordIsDeleted on the
            ' helper instance, and SaveRecord() then writes the change.
            df.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            sqlResult = df.SaveRecord()
            If sqlResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(sqlResult.ErrorMessage)
            End If

            Me.ReActivateChildRecords(value, dtOldDeletedDate)

        End If

    End Sub

    ''' <summary>
    ''' Does nothing; ReActivateRecord still calls it once the parent row has been saved.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region


#Region "List / Fetch"

    ''' <summary>
    ''' Return a list of FreshPlatformReportFilterType objects.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of FreshPlatformReportFilterType)

        Dim result As New List(Of FreshPlatformReportFilterType)
        ' Always queries mDb directly, whatever the client type, and selects all five columns. The
        ' ORDER BY is empty, so the row order is left to the database.
        Dim selectSQL As String = "SELECT  FreshPlatformReportFilterTypeId, FreshPlatformReportFilterTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreshPlatformReportFilterType]"
        Dim orderBySql As String = String.Empty

        Dim datTable As DataTable
        '---------------------------------------------------------------------------------------------------------------
        '------------------- Load the defined columns
        '---------------------------------------------------------------------------------------------------------------
        Using cmdSql As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdSql)
        End Using

        '---------------------------------------------------------------------------------------------------------------
        '------------------- create a new FreshPlatformReportFilterType object for each row and add it to the list.
        '---------------------------------------------------------------------------------------------------------------
        For Each row As DataRow In datTable.Rows
            ' Each row gets its own instance that shares mSysArgs and mDbTransaction, and
            ' OpenRecordByDataRow loads the row into it.
            Dim PObj As New FreshPlatformReportFilterType(mSysArgs, mDbTransaction)
            PObj.OpenRecordByDataRow(row)
            result.Add(PObj)
        Next

        Return result

    End Function

    ''' <summary>
    ''' Return a list of FreshPlatformReportFilterTypes based on search criteria in the filterArgs parameter.
    ''' The FreshPlatformReportFilterTypes are provideed as IQueryable(Of FreshPlatformReportFilterType) to be suitable as the base for Post link Linq queries.
    ''' </summary>
    ''' <returns>An IQueryable of FreshPlatformReportFilterType objects</returns>
    ''' <remarks></remarks>
    Public Function FreshPlatformReportFilterTypes() As IQueryable(Of FreshPlatformReportFilterType)
        ' Passes a new FilterArguments, so only its default deleted-date parameter applies.
        Return FreshPlatformReportFilterTypes(New FilterArguments)
    End Function
    Private Function FreshPlatformReportFilterTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of FreshPlatformReportFilterType)

        '--------------------------------------------------------------------------------
        '------------------- Declare the variables we will need
        '--------------------------------------------------------------------------------
        Dim result As New List(Of FreshPlatformReportFilterType)
        Dim selectSQL As String = "SELECT  FreshPlatformReportFilterTypeId, FreshPlatformReportFilterTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreshPlatformReportFilterType]"
        Dim orderBySql As String = String.Empty

        Dim datTable As DataTable
        ' Load the defined columns
        Using cmdSql As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdSql)
        End Using

        ' create a new FreshPlatformReportFilterType object for each row.
        For Each row As DataRow In datTable.Rows
            ' The rows are fully loaded into objects first. The IQueryable returned below wraps
            ' the in-memory array, so any LINQ operators applied to it run over these objects and
            ' send no SQL.
            Dim PObj As New FreshPlatformReportFilterType(mSysArgs, mDbTransaction)
            PObj.OpenRecordByDataRow(row)
            result.Add(PObj)
        Next

        'Convert the result to IQueryable(Of T)
        Return result.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Returns a datatable of all records.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns a datatable of records specified by the filterArgs.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        '--------------------------------------------------------------------------------
        '------------------- Declare the variables. This includes grouping and extra orderings needed in all calling classes
        '--------------------------------------------------------------------------------
        Dim strSqlSelect As String
        Dim strSqlOrderBy As String
        Dim strSqlWhere As String
        Dim strSqlGroupBy As String


        ' WPF and Web hand the whole list to DalvaVanProvider, so OptionalStringArgument is not
        ' checked on that path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WPF,
                 ISystemArguments.ClientTypeIndex.Web
                '----------------------------------------------------------------------------------------------------------
                ' Use the WCF Server to do save the record data
                '----------------------------------------------------------------------------------------------------------
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                '----------------------------------------------------------------------------------------------------------
                ' Direct data save (Legacy option)
                '----------------------------------------------------------------------------------------------------------
                '--------------------------------------------------------------------------------
                '------------------- For each OptionalStringArgument excepted by this class
                '------------------- populate the variables (only the first 3 variables need to be initialised)
                '--------------------------------------------------------------------------------
                Select Case filterArgs.OptionalStringArgument
                    ' Only an empty OptionalStringArgument is supported. In VB a Nothing string
                    ' also matches the empty Case, and any other text throws SystemException.
                    Case ""
                        strSqlSelect = LIST_SQL
                        strSqlOrderBy = LIST_SQL_ORDER_BY
                        strSqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE clause is built from the filter list. The select, where, order and
                ' group parts go separately to CreateCommand along with filterArgs.
                strSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Dim datTable As DataTable
                Using cmdSql As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, _
                                                      strSqlSelect, strSqlWhere, strSqlOrderBy, strSqlGroupBy)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdSql)
                End Using
                Return (datTable)

        End Select

    End Function

    ''' <summary>
    ''' Returns a datatable of all records for a combo control.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim strSqlSelect As String
        Dim strSqlOrderBy As String
        Dim strSqlGroupBy As String
        ' There is no client-type branch here, so every client builds this SQL and hands it to the
        ' base overload. The columns are aliased to ID and Description and sorted by description
        ' in ascending order.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSqlGroupBy = ""
                strSqlOrderBy = ""
                strSqlSelect = "SELECT  [dbo].[FreshPlatformReportFilterType].FreshPlatformReportFilterTypeId As [ID]," + _
                                    " [dbo].[FreshPlatformReportFilterType].FreshPlatformReportFilterTypeDescription AS [Description]" + _
                                " FROM [dbo].[FreshPlatformReportFilterType]"
                strSqlOrderBy = " ORDER BY [dbo].[FreshPlatformReportFilterType].FreshPlatformReportFilterTypeDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strSqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        '------------------------------------------------------------------------------------------------
        'Use the value from combo box to return an appropriate list
        '------------------------------------------------------------------------------------------------
        Return (FetchListForComboControl(filterArgs, strSqlSelect, strSqlWhere, strSqlOrderBy, strSqlGroupBy))


    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' The display column name passes through GetMappedFieldNames before the uniqueness test,
        ' so the test uses whatever name that mapping gives for the table in hand.
        Dim cols() As String = {DISPLAY_FIELDNAME}
        cols = GetMappedFieldNames(cols)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, cols)

    End Function

    ''' <summary>
    ''' Returns a simplified list of records for display, without a specific ordering.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        ' An empty ORDER BY is passed, so the rows come back in no guaranteed order.
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' Returns a simplified list of records for display, ordered by orderBySql.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            'fetch(e.g. DatGrid) currently relies on the filterargs having been specified
            filterArgs = New FilterArguments
        End If

        Dim strSqlSelect As String
        Dim strSqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Returns the key, description, deleted date and stamp under spaced display
                ' aliases; CreatedDateTime is not included.
                strSqlSelect = "SELECT [dbo].[FreshPlatformReportFilterType].FreshPlatformReportFilterTypeId AS [ID]," + _
                    " [dbo].[FreshPlatformReportFilterType].FreshPlatformReportFilterTypeDescription AS [Description]," + _
                    " [dbo].[FreshPlatformReportFilterType].DeletedDate AS [Deleted Date]," + _
                    " [dbo].[FreshPlatformReportFilterType].ConcurTimeStamp AS [Concur Time Stamp]" + _
                    " FROM [dbo].[FreshPlatformReportFilterType] "
                strSqlGroupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strSqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strSqlSelect, strSqlWhere, orderBySql, strSqlGroupBy)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

        ' Only the provider path exists. Any other client throws SystemException naming the
        ' fetchName and this type.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WPF,
                 ISystemArguments.ClientTypeIndex.Web
                '----------------------------------------------------------------------------------------------------------
                ' Use the WCF Server to do save the record data
                '----------------------------------------------------------------------------------------------------------
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        ' Legacy clients get False with errmsg set rather than an exception; only WPF and Web
        ' reach the provider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WPF,
                 ISystemArguments.ClientTypeIndex.Web
                '----------------------------------------------------------------------------------------------------------
                ' Use the WCF Server to do save the record data
                '----------------------------------------------------------------------------------------------------------
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        ' Uses the same routing as the string overload, with the DataSet passed to the provider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WPF,
                 ISystemArguments.ClientTypeIndex.Web
                '----------------------------------------------------------------------------------------------------------
                ' Use the WCF Server to do save the record data
                '----------------------------------------------------------------------------------------------------------
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False

        End Select

    End Function

    ''' <summary>
    ''' Without parameters, an unfiltered list is provided to the calling form.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsFreshPlatformReportFilterTypes() As List(Of FreshPlatformReportFilterType)
        ' Passes Nothing rather than a new FilterArguments, so the default deleted-date parameter
        ' that the FilterArguments constructor adds is not part of this call.
        Return ListAsFreshPlatformReportFilterTypes(Nothing)
    End Function
    ''' <summary>
    ''' Return a list of FreshPlatformReportFilterType objects.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ListAsFreshPlatformReportFilterTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of FreshPlatformReportFilterType)

        Dim result As New List(Of FreshPlatformReportFilterType)

        Dim selectSQL As String = "SELECT  FreshPlatformReportFilterTypeId, FreshPlatformReportFilterTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreshPlatformReportFilterType]"
        Dim orderBySql As String = String.Empty

        Dim datTable As DataTable
        '---------------------------------------------------------------------------------------------------------------
        '------------------- Load the defined columns
        '---------------------------------------------------------------------------------------------------------------
        Using cmdSql As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdSql)
        End Using

        '---------------------------------------------------------------------------------------------------------------
        '------------------- create a new FreshPlatformReportFilterType object for each row and add it to the list.
        '---------------------------------------------------------------------------------------------------------------
        For Each row As DataRow In datTable.Rows
            Dim PObj As New FreshPlatformReportFilterType(mSysArgs, mDbTransaction)
            PObj.OpenRecordByDataRow(row)
            result.Add(PObj)
        Next

        Return result

    End Function

    ''' <summary>
    ''' Return a list of FreshPlatformReportFilterType objects with only the specified properties populated.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <param name="propertyList">A list of property names that should be populated</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsFreshPlatformReportFilterTypesWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of FreshPlatformReportFilterType)

        Dim result As New List(Of FreshPlatformReportFilterType)

        '---------------------------------------------------------------------------------------------------------------
        '------------------- Load the defined columns
        '---------------------------------------------------------------------------------------------------------------
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        '---------------------------------------------------------------------------------------------------------------
        '------------------- create a new FreshPlatformReportFilterType object for each row and add it to the list.
        '---------------------------------------------------------------------------------------------------------------
        For Each row As DataRow In datTable.Rows
            ' The base result is cast to DataTable, which throws InvalidCastException if it is
            ' anything else. Each returned row then becomes its own instance on the same
            ' transaction.
            Dim F As New FreshPlatformReportFilterType(mSysArgs, mDbTransaction)
            F.OpenRecordByDataRow(row)
            result.Add(F)
        Next

        Return result

    End Function

    ''' <summary>
    ''' Returns a queryable list of FreshPlatformReportFilterTypes deleted on or after value.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FreshPlatformReportFilterTypesByDeletedDate(ByVal value As Date) As IQueryable(Of FreshPlatformReportFilterType)
        Dim args As New FilterArguments
        ' Adds a greater-or-equal condition on DeletedDate to a new FilterArguments, which already
        ' carries the default deleted-date parameter from its constructor. The combined filter
        ' then drives the queryable list.
        args.DeletedDate(">=") = value
        Return FreshPlatformReportFilterTypes(args)
    End Function

    ''' <summary>
    ''' Returns a datatable of records deleted on or after value.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        ' Uses the same DeletedDate >= filter, returned as a DataTable through ListAsDataTable, so
        ' WPF and Web clients go through the provider.
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsFreshPlatformReportFilterTypesByDeletedDate(ByVal value As Date) As List(Of FreshPlatformReportFilterType)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        ' Uses the same DeletedDate >= filter, loaded as a List of objects straight from mDb.
        Return ListAsFreshPlatformReportFilterTypes(args)
    End Function

    ''' <summary>
    ''' Returns a combo control datatable of records deleted on or after value.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        ' Uses the same DeletedDate >= filter through the combo query, with its ID and Description
        ' aliases.
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Return the count of records deleted on or after value.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        ' Uses the same DeletedDate >= filter and returns only the count from the base
        ' RecordCount.
        Return RecordCount(args)
    End Function

#End Region


#Region " Constructors "

    ''' <summary>
    ''' Every constructor only forwards to BaseBusinessClass; the set-up for this type lives in the
    ''' NewCommon and mDataTableInit overrides below.
    ''' </summary>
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

#End Region


    '---------------------------------------------------------------------------------------------------------------
    '------------------------------------------------ SHARED SUBroutines ------------------------------------------------
    '---------------------------------------------------------------------------------------------------------------
#Region "Shared Sub"

    '--------------------------------------------------------------------------------------------------------
    '------------------------------------------- Initialisation methods for new instance
    '--------------------------------------------------------------------------------------------------------
    Protected Overloads Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        ' Base set-up runs first. The class name used in delete messages and UsesDeletedDate are
        ' set afterwards.
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String

        ' Uses the same column list as FieldNames.OpenRecordSelect and the list queries, so a new
        ' column must be added to each of these strings.
        Return ("SELECT  FreshPlatformReportFilterTypeId, FreshPlatformReportFilterTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreshPlatformReportFilterType]")

    End Function


    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Exposes the current row as a dictionary through Torvovia.Core.Data.
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))

            ' When no row exists yet, NewData creates one before the values are copied in.
            If mDataRow Is Nothing Then NewData()
            'mDataRow MUST be updated first, as other properties access data from this record
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId, mbIsNew and RecordIsDeleted are derived from the copied values rather than
            ' read from the dictionary. For example, key 7 with DeletedDate equal to
            ' EmptyDateValue gives OldId 7, mbIsNew False and RecordIsDeleted False, while key 0
            ' makes the next save an insert. A DBNull key makes the CType to Integer throw.
            OldId = ID
            mbIsNew = (CType(mDataRow("FreshPlatformReportFilterTypeId"), Integer) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Initialises the properties that obtain their values from the DataTabe/DataRow
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overloads Overrides Sub mDataTableInit()

        'Initialise the CLASS DATATABLE
        mDataTable = New DataTable
        ' The column names, types and defaults here shape mDataRow for every new row, and their
        ' order matches FieldNames.ToArray.
        With mDataTable
            Dim dtCol As DataColumn

            dtCol = New DataColumn("FreshPlatformReportFilterTypeId", GetType(Integer))
            ' The default of 0 is the value that OpenRecord, DeleteRecord and the RecordData
            ' setter read as having no key.
            dtCol.DefaultValue = 0
            .Columns.Add(dtCol)

            dtCol = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            ' The empty default keeps the description getter from meeting DBNull on new rows.
            dtCol.DefaultValue = ""
            .Columns.Add(dtCol)

            dtCol = New DataColumn("DeletedDate", GetType(Date))
            ' New rows start out as not deleted.
            dtCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dtCol)

            ' No default is set, so the cell stays DBNull until AddNew or a load fills it, and the
            ' getter maps that to Date.MinValue.
            dtCol = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(dtCol)

            dtCol = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dtCol.DefaultValue = Nothing
            .Columns.Add(dtCol)

        End With

    End Sub


#End Region

    '---------------------------------------------------------------------------------------------------------------
    '------------------------------------------------ CLASS SPECIFIC CONSTANTS -----------------------------------------------
    '---------------------------------------------------------------------------------------------------------------
    '--------------------------------------------------------------------------------------------------------
    '----------- Contexts which act as filters
    '--------------------------------------------------------------------------------------------------------
#Region " Filter Arguments"

    ''' <summary>
    ''' Each property writes one condition through SetFilter, keyed by TABLE_NAME and the column,
    ''' with the operator taken from the index argument. For example, args.Id("&lt;&gt;") = 5 adds a
    ''' condition that the key is not 5. The getters read a stored value back, with a fallback when
    ''' none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' IndexerName gives this parameterised property the CLR name Id. The operator defaults to
        ''' '=', so args.Id = 3 means equality.
        ''' </summary>
        <System.Runtime.CompilerServices.IndexerName("Id")> Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FreshPlatformReportFilterTypeId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.FreshPlatformReportFilterTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property FreshPlatformReportFilterTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                ' Descriptions are sent as DbType.AnsiString, a non-Unicode string parameter.
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' An unset date filter reads back as Date.MinValue.
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Hands both ends of the range to the base SetDateRange for this one column.
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                ' IsTimeStampCurrent uses this setter to match the stored stamp through a binary
                ' parameter.
                Me.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New() 'Initialises the Filter parameters collection
            ' Lookups in this class call ClearFilterParameters before setting their own
            ' conditions; list methods that skip that call keep this default deleted-date
            ' parameter.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

    '---------------------------------------------------------------------------------------------------------------
    '------------------------------------------------ FIELD NAMES -----------------------------------------------
    '---------------------------------------------------------------------------------------------------------------
#Region "Field Names"

    ''' <summary>
    ''' Column-name constants shared by the SQL, the filters and DataRow access. Id is an alias for
    ''' the key column name.
    ''' </summary>
    Public Class FieldNames

        Public Const Id = FieldNames.FreshPlatformReportFilterTypeId

        Public Const FreshPlatformReportFilterTypeId = "FreshPlatformReportFilterTypeId"
        Public Const FreshPlatformReportFilterTypeDescription = "FreshPlatformReportFilterTypeDescription"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"

        ''' <summary>
        ''' The same SELECT that GetOpenRecordSelect returns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  FreshPlatformReportFilterTypeId, FreshPlatformReportFilterTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreshPlatformReportFilterType]"

        Public Shared Function ToArray() As String()

            ' The order matches the columns built in mDataTableInit; InitDataRow and GetFieldNames
            ' pass this array to the base.
            Dim result() As String = {FieldNames.FreshPlatformReportFilterTypeId,
                                        FieldNames.FreshPlatformReportFilterTypeDescription,
                                        FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
            Return result

        End Function

    End Class

    '---------------------------------------------------------------------------------------------------------------
    '------------------------------------------------ Index Numbers for values in this table -----------------------------------------------
    '---------------------------------------------------------------------------------------------------------------
#End Region

    ''' <summary>
    ''' Undefined is 0, the value ID reports for a row with no key. Packrun is 1 and InwardsReceipt
    ''' is 2.
    ''' </summary>
    Public Enum FreshPlatformReportFilterTypeIndex
        Undefined = 0
        Packrun = 1
        InwardsReceipt = 2
    End Enum

#Region " Deprecated Members"

#End Region

End Class
