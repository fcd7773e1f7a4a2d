' Holds one row of the PurchaseOrderPaymentGroup table, a numbered period with start, end and
' invoice dates, and handles its loading, validation, saving, soft deletion and reactivation.
' Every field lives in the inherited mDataRow, whose columns and defaults come from
' mDataTableInit. mbIsNew and OldId decide whether SaveRecord inserts or updates and which row an
' update targets. Most public operations first check mSysArgs.ClientType: Win and Web clients pass
' the whole call to DalvaVanProvider, and only other client types run the SQL built here. Queries
' are built from the nested FilterArguments and the column constants in FieldNames, and linked
' PurchaseOrderGroup records block deletion and are reactivated along with the group.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Text
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Linq
Imports System.Data.SqlClient


''' <summary>
''' Record state sits in mDataRow, with mbIsNew and OldId set by AddNew, Clone, RecordData and
''' SaveRecord; most helper instances created inside methods are given this object's mSysArgs and
''' mDbTransaction, so their reads and writes share the same transaction.
''' </summary>
<DataContract()> _
Public Class PurchaseOrderPaymentGroup
    Inherits BaseBusinessClass

#Region " Class Variables "
    ''' <summary>
    ''' The same text serves as the display and find member, the DataRow column key, the SQL column
    ''' name and the @ parameter name for the number, so changing it changes all of these together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PurchaseOrderPaymentGroupNumber"
    Public Const ClassNameToText As String = "Purchase Order Payment Group"
    Public Const TABLE_NAME As String = "[dbo].[PurchaseOrderPaymentGroup]"
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The number column gets a display alias, but EndDate keeps its plain name; AddNew reads
    ''' x("EndDate") from this result on the direct database path.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PurchaseOrderPaymentGroupId, PurchaseOrderPaymentGroupNumber AS [Purchase Order Payment Group Number], StartDate, EndDate FROM PurchaseOrderPaymentGroup"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PurchaseOrderPaymentGroupNumber"


    ''' <summary>
    ''' Maps a property name met in a filter expression to its column name; only the nine record
    ''' properties are accepted, and any other member, PurchaseOrderGroups included, raises
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            ' Matches the property named PurchaseOrderPaymentGroupNumber, because
            ' DISPLAY_FIELDNAME holds exactly that text.
            Case DISPLAY_FIELDNAME
                Return FieldNames.PurchaseOrderPaymentGroupNumber
            Case "StartDate"
                Return FieldNames.StartDate
            Case "EndDate"
                Return FieldNames.EndDate
            Case "InvoiceDate"
                Return FieldNames.InvoiceDate
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "IncludesUnapproved"
                Return FieldNames.IncludesUnapproved
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region


#Region " Constructors "

    Public Sub New()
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
    ''' ClassNameAsWords supplies the record name in the messages built by DeleteRecord and
    ''' DeleteRecordOK; UsesDeletedDate flags this table as one that records deletion through its
    ''' DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Base-class code gets a FilterArguments of this table's own type, which already carries the
    ''' default DeletedDate parameter from its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

#End Region


#Region " Public Functions "

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Display text is the number alone, taken from UniqueDescription.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

#End Region


#Region " Public Properties "

    Public Overrides ReadOnly Property UniqueDescription As String
        'Provides a meaningful unique description for display etc
        Get
            ' The builder starts empty, so the result is exactly the current number text, for
            ' example "000042".
            Dim s As New StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(PurchaseOrderPaymentGroupNumber)
            Return s.ToString
        End Get
    End Property

    ''' <summary>
    ''' Find and display use the number column, while value and primary key both use the Id column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PurchaseOrderPaymentGroupId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PurchaseOrderPaymentGroupId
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value mDataTableInit gives new rows, so ID = 0
            ' marks an unsaved record; writing Nothing or DBNull stores DBNull rather than 0.
            If IsDBNull(mDataRow(FieldNames.PurchaseOrderPaymentGroupId)) Then Return 0
            Return mDataRow(FieldNames.PurchaseOrderPaymentGroupId)
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.PurchaseOrderPaymentGroupId) = DBNull.Value
            Else
                mDataRow(FieldNames.PurchaseOrderPaymentGroupId) = value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Number"), RadPropertyKey(TABLE_NAME, FieldNames.PurchaseOrderPaymentGroupNumber), StringLength(50), Required(ErrorMessage:="Number is required")> _
        Public Property PurchaseOrderPaymentGroupNumber() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Trim removes leading and trailing spaces before storage, so "  A12 " is kept as
            ' "A12" and the duplicate check in ValidateRecordUsingDatabase compares trimmed text;
            ' a Nothing value becomes an empty string.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Start Date"), RadPropertyKey(TABLE_NAME, FieldNames.StartDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="Start Date is required")> _
        Public Property StartDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.StartDate))
        End Get
        Set(ByVal value As Date)
            mDataRow(FieldNames.StartDate) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("End Date"), RadPropertyKey(TABLE_NAME, FieldNames.EndDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="End Date is required")> _
    Public Property EndDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.EndDate))
        End Get
        Set(ByVal value As Date)
            mDataRow(FieldNames.EndDate) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Invoice Date"), RadPropertyKey(TABLE_NAME, FieldNames.InvoiceDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="Invoice Date is required")> _
    Public Property InvoiceDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.InvoiceDate))
        End Get
        Set(ByVal value As Date)
            mDataRow(FieldNames.InvoiceDate) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Overloads Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue is folded into EmptyDateValue, so both forms of "not deleted" leave
            ' RecordIsDeleted False; any other date marks the record deleted in memory.
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' mDataTableInit gives this column no default, so a row whose CreatedDateTime was
            ' never filled reads as Date.MinValue instead of failing in CDate.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Date.MinValue
            Return CDate(mDataRow(FieldNames.CreatedDateTime))
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull stamp reads as Nothing; SaveRecordDbCommandCreateAddParameters sends this
            ' value as the expected stamp when updating.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType((mDataRow(FieldNames.ConcurTimeStamp)), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Includes Unapproved"), RadPropertyKey(TABLE_NAME, FieldNames.IncludesUnapproved), UIHint("CheckBox")> _
    Public Property IncludesUnapproved() As Boolean
        Get
            Return CBool(mDataRow(FieldNames.IncludesUnapproved))
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.IncludesUnapproved) = value
        End Set
    End Property

    Public ReadOnly Property PurchaseOrderGroups As List(Of PurchaseOrderGroup)
        Get
            ' Queried fresh on each read, not cached; the lookup shares this object's transaction
            ' and passes ID together with CreatedDateTime as its date argument.
            Dim PurchaseOrderGroup As New PurchaseOrderGroup(mSysArgs, mDbTransaction)
            Return PurchaseOrderGroup.ListAsPurchaseOrderGroupsByPurchaseOrderPaymentGroupId(ID, CreatedDateTime)
        End Get
    End Property

#End Region


#Region " Public CRUD Methods "

    Public Overrides Sub AddNew()
        ' Resets the object to an unsaved record: mbIsNew True and OldId 0 make the next
        ' SaveRecord insert, and the new DataRow drops every value of the previous record.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ' CreatedDateTime set here stays in memory only, because CreateInsertDbCommand does not
        ' write that column.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

        ' Proposes the next seven-day period: if the latest EndDate among the listed groups is E,
        ' StartDate becomes E+1, EndDate E+7 and InvoiceDate E+8 days, keeping E's time of day;
        ' with no groups the base is yesterday, giving StartDate now, EndDate now+6 and
        ' InvoiceDate now+7 days.
        Dim newStartDate As Date = Now
        ' Lists groups whose DeletedDate is on or after now; for Win and Web clients the table
        ' comes from the provider, and the Max below needs a column literally named EndDate in it.
        Dim filteredPaymentGroups As DataTable = ListAsDataTableByDeletedDate(Now)
        If filteredPaymentGroups.Rows.Count > 0 Then
            newStartDate = (From x In filteredPaymentGroups Select CDate(x("EndDate"))).Max
        Else
            newStartDate = Now.AddDays(-1)
        End If


        mDataRow(FieldNames.StartDate) = newStartDate.AddDays(1)
        mDataRow(FieldNames.EndDate) = newStartDate.AddDays(7)
        mDataRow(FieldNames.InvoiceDate) = newStartDate.AddDays(8)


    End Sub

    Public Overrides Sub Clone()
        ' Keeps every field of the current row but zeroes the key and OldId, so the next save
        ' inserts a copy with a new identity; the old stamp is not sent on insert because that
        ' parameter is output-only there.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PurchaseOrderPaymentGroupId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull is reported as absent; any other value goes through CInt, so Nothing becomes Id 0
        ' and non-numeric text throws.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overloads Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        'Initialises a DataRow object based on the columns from
        'the current table

        Dim myDb As New PurchaseOrderPaymentGroup(mSysArgs, mDbTransaction)
        ' A throwaway instance supplies a blank row with this table's schema; the base overload
        ' receives the caller's row, that blank row and the FieldNames list.
        Dim dataTable As DataTable = myDb.mDataTable
        Dim newRow As DataRow = dataTable.NewRow

        Me.InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' A zero key, also reached through Nothing because CInt(Nothing) is 0, fails without a
        ' query, matching the 0 that ID returns for unsaved rows.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByPurchaseOrderPaymentGroupNumber(ByVal purchaseOrderPaymentGroupNumber As String) As IMethodResult
        ' The argument is not trimmed here, whereas the property setter trims stored numbers, so "
        ' A1" with a leading space will not match a saved "A1".
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PurchaseOrderPaymentGroupNumber() = purchaseOrderPaymentGroupNumber
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function


    Public Function RecordExistsForPurchaseOrderPaymentGroupNumber(ByVal purchaseOrderPaymentGroupNumber As String) As Boolean
        ' Uses the same number filter as OpenRecordByPurchaseOrderPaymentGroupNumber but only
        ' reports whether a match exists.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PurchaseOrderPaymentGroupNumber() = purchaseOrderPaymentGroupNumber
        End With

        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        Dim zalberexAction As IObjectEvents.zalbeRexAction

        ' Insert or update is fixed from mbIsNew before anything runs, so audit and broadcast
        ' report the action the save began with even though mbIsNew is cleared at the end.
        If mbIsNew = True Then
            zalberexAction = IObjectEvents.zalbeRexAction.Insert
        Else
            zalberexAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Win and Web clients pass the whole save to DalvaVanProvider and return its outcome;
        ' validation, renumbering and the state resets below run only on the direct database path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim funcResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, funcResult.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Broadcast(zalberexAction, ID)
                    End If
                    funcResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    funcResult.Result = IMethodResult.MethodResultStatus.Error
                End If

                Return funcResult

        End Select

        ' Cleared on every direct save so an earlier lock result does not linger; it is set again
        ' only when the write changes no rows.
        ReOpenRequired = False 'Initialize value to default

        'Done last in case we change any fields during validation
        'Check all validations
        Dim errors = ValidateRecord()
        ' Database checks append to the same list, so the caller gets field and database errors
        ' together, and nothing is written while any error exists.
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' An unchanged record returns Successful without touching the database, so no audit,
        ' broadcast or renumbering happens and OldId and mbIsNew stay as they were.
        If Me.HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Try
            Dim iUpdateResult As Integer
            ' The command text and its parameters come from SaveRecordDbCommandCreate; on update
            ' its WHERE also matches the stored ConcurTimeStamp, so a row changed elsewhere since
            ' loading is left alone.
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            iUpdateResult = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

            ' A stale stamp in the update's WHERE also produces a zero count; in both cases
            ' nothing was changed and ReOpenRequired tells the caller to reload.
            If iUpdateResult = 0 Then
                'Might be locked by stored procedure
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.LockError) 'RecordLocked
            End If

            If mbIsNew = True Then
                ' ReturnId is filled by SCOPE_IDENTITY() in the insert text; copying it into the
                ' row gives ID its database value before audit, broadcast and renumbering use it.
                mDataRow(FieldNames.PurchaseOrderPaymentGroupId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            ' Keeps the stamp read back by the command, so a later update from this same object
            ' matches the row it has just written.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If
            SaveRecordAudit(zalberexAction)

            ' Runs after the new key and stamp are copied in, so the DataRow takes the saved
            ' values, including those two, as its original values.
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(zalberexAction, ID)
            End If

            ' A number of "[NEW]" is a marker: after the insert, a second instance reopens the
            ' row, replaces the number with the new ID left-padded with zeros to at least six
            ' characters and saves again with broadcasting; ID 42 becomes "000042", while ID
            ' 1234567 stays "1234567".
            If PurchaseOrderPaymentGroupNumber = "[NEW]" Then
                Dim PurchaseOrderPaymentGroup As New PurchaseOrderPaymentGroup(mSysArgs, mDbTransaction)
                PurchaseOrderPaymentGroup.OpenRecord(ID)
                PurchaseOrderPaymentGroup.PurchaseOrderPaymentGroupNumber = ID
                Do Until PurchaseOrderPaymentGroup.PurchaseOrderPaymentGroupNumber.Length >= 6
                    PurchaseOrderPaymentGroup.PurchaseOrderPaymentGroupNumber = "0" & PurchaseOrderPaymentGroup.PurchaseOrderPaymentGroupNumber
                Loop
                PurchaseOrderPaymentGroup.SaveRecord(True)
            End If

            'Reset old Id
            OldId = ID
            ' From here the object acts as a loaded record, and the next SaveRecord updates the
            ' row identified by OldId.
            mbIsNew = False

            result.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            ' Any exception in the write path comes back as a failed result rather than being
            ' thrown; mbIsNew and OldId keep their earlier values, so a retry repeats the same
            ' insert or update.
            result = New MethodResult("Error Saving Purchase Order Payment Group", ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Win and Web clients delegate to DalvaVanProvider; on the direct path checked values may add
    ''' and save records and unchecked Ids are force-deleted, stopping at the first unsuccessful
    ''' result and leaving earlier changes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim funcResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, funcResult.ErrorMessage) = True Then
                    funcResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    funcResult.Result = IMethodResult.MethodResultStatus.Error
                End If

                Return funcResult

        End Select

        Dim iParentId As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments()

        With filterArgs

            For intIndex As Integer = 0 To checkedValues.Length - 1
                Dim iValue As Integer = CInt(checkedValues(intIndex))
                .ClearFilterParameters()

                If Not RecordExists(filterArgs) Then
                    Me.AddNew()

                    Dim funcResult = SaveRecord(False)
                    If funcResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return funcResult
                End If
            Next

            For intIndex As Integer = 0 To unCheckedValues.Length - 1
                Dim iValue As Integer = CInt(unCheckedValues(intIndex))
                .ClearFilterParameters()
                ' Each unchecked value is used as the record Id to look up and delete.
                .Id = iValue

                If RecordExists(filterArgs) = True Then
                    ' EnforceDelete is set before the delete and not reset afterwards, so it stays
                    ' True on this object for later DeleteRecord calls.
                    Me.EnforceDelete = True
                    Dim funcResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If funcResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return funcResult
                End If
            Next

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function


#End Region

#Region "IsDirty"
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#End Region

#Region " SaveRecord Methods "
    ''' <summary>
    ''' mbIsNew picks the insert or update text, while bIsInsert only sets the direction of the
    ''' stamp parameter; SaveRecord passes mbIsNew for both, which keeps them in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        'Add Parameters to Command
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sSQL As New StringBuilder

        sSQL.Append("INSERT INTO [dbo].[PurchaseOrderPaymentGroup](")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", " & FieldNames.StartDate)
        sSQL.Append(", " & FieldNames.EndDate)
        sSQL.Append(", " & FieldNames.InvoiceDate)
        sSQL.Append(", " & FieldNames.DeletedDate)
        sSQL.Append(", " & FieldNames.IncludesUnapproved)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @" & DISPLAY_FIELDNAME)
        sSQL.Append(", @" & FieldNames.StartDate)
        sSQL.Append(", @" & FieldNames.EndDate)
        sSQL.Append(", @" & FieldNames.InvoiceDate)
        sSQL.Append(", @" & FieldNames.DeletedDate)
        sSQL.Append(", @" & FieldNames.IncludesUnapproved)
        ' SCOPE_IDENTITY() gives the identity created by this INSERT in the current scope, so
        ' identities made by triggers on other tables are not picked up.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderPaymentGroup] WHERE PurchaseOrderPaymentGroupId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sSQL As New StringBuilder

        sSQL.Append("UPDATE [dbo].[PurchaseOrderPaymentGroup] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        ' Matching on ConcurTimeStamp means a row changed by another user since loading is not
        ' updated, which SaveRecord reports as a lock error.
        sSQL.Append(" WHERE PurchaseOrderPaymentGroupId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The second statement reads the stamp written by this update back into the InputOutput
        ' @ConcurTimeStamp parameter, which SaveRecord then stores.
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderPaymentGroup] WHERE PurchaseOrderPaymentGroupId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        ' @WhereId is bound to OldId, the key the record was loaded with, so the update targets
        ' the row that was originally opened.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' Parameter names equal the column constants, which is what lets the @-prefixed names in
        ' CreateInsertDbCommand find their values.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PurchaseOrderPaymentGroupNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.StartDate, DbType.DateTime, StartDate)
        myDb.AddInParameter(myDbCommand, FieldNames.EndDate, DbType.DateTime, EndDate)
        myDb.AddInParameter(myDbCommand, FieldNames.InvoiceDate, DbType.DateTime, InvoiceDate)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.IncludesUnapproved, DbType.Boolean, IncludesUnapproved)

        ' The cast requires the command to be a SqlCommand, so this path runs only against SQL
        ' Server; any other command type raises InvalidCastException.
        Dim oParam As SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp only comes back from the database; on update the current stamp is
        ' also sent as the value compared in the WHERE.
        If bIsInsert Then
            oParam.Direction = ParameterDirection.Output
        Else
            oParam.Direction = ParameterDirection.InputOutput
            oParam.Value = ConcurTimeStamp
        End If

        ' ReturnId is output-only for both commands, and SaveRecord reads it back only after an
        ' insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
#End Region

#Region " Validation "

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Collects every error instead of stopping at the first, so one save attempt can report
        ' several fields at once.
        Dim errors As New List(Of IValidateRecordResult)

        ' EmptyDateValue stands for an unset date; InvoiceDate defaults to it in mDataTableInit,
        ' so a row built from that schema without AddNew and without an invoice date fails here.
        If StartDate = Torvovia.Interfaces.Constants.EmptyDateValue Then errors.Add(New ValidateRecordResult(FieldNames.StartDate, "Start Date must be specified."))
        If EndDate = Torvovia.Interfaces.Constants.EmptyDateValue Then errors.Add(New ValidateRecordResult(FieldNames.EndDate, "End Date must be specified."))
        If InvoiceDate = Torvovia.Interfaces.Constants.EmptyDateValue Then errors.Add(New ValidateRecordResult(FieldNames.InvoiceDate, "Invoice Date must be specified."))

        ' StartDate must lie before EndDate.EndOfDay, and InvoiceDate may not precede EndDate;
        ' equal invoice and end dates pass.
        If StartDate >= EndDate.EndOfDay Then errors.Add(New ValidateRecordResult(FieldNames.EndDate, "End Date must be after Start Date."))
        If InvoiceDate < EndDate Then errors.Add(New ValidateRecordResult(FieldNames.InvoiceDate, "Invoice Date must be after End Date."))

        ' Compares against every group whose DeletedDate is on or after now, loaded through an
        ' instance created without mDbTransaction; the record itself is skipped by Id, and an
        ' unsaved record with ID 0 is compared with all of them.
        For Each paymentGroup As PurchaseOrderPaymentGroup In New PurchaseOrderPaymentGroup(mSysArgs).PurchaseOrderPaymentGroupsByDeletedDate(Now)
            If CInt(paymentGroup.ID) <> CInt(Me.ID) Then
                ' Flags a clash when another group's range contains this StartDate, or when it
                ' starts before this EndDate.EndOfDay and ends after it; with day numbers, an
                ' existing 1–7 clashes with a new 7–13 because 1 <= 7 <= 7, while an existing 8–14
                ' passes both tests against 1–7.
                If paymentGroup.StartDate <= StartDate AndAlso paymentGroup.EndDate >= StartDate OrElse paymentGroup.StartDate < EndDate.EndOfDay AndAlso paymentGroup.EndDate > EndDate.EndOfDay Then errors.Add(New ValidateRecordResult(FieldNames.StartDate, "The Purchase Order Payment Group " & paymentGroup.PurchaseOrderPaymentGroupNumber & " already covers this date range."))
            End If
        Next

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))



        ' The Id "<>" filter leaves out the record's own row, so re-saving an unchanged number is
        ' not reported as a duplicate.
        Dim filterArgs As New FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            .PurchaseOrderPaymentGroupNumber() = PurchaseOrderPaymentGroupNumber
            .Id("<>") = ID
        End With

        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' A stale stamp is reported as a validation error before any write, in addition to the
        ' stamp match in the update's WHERE.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If


    End Sub
#End Region

#Region " Public Delete Methods "

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Checks the stamp held in memory against the row identified by OldId, the key the record
        ' was loaded with, through the base overload.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Direct path: open the record, return early when its stored DeletedDate is before the server
    ''' date and EnforceDelete is False, check blockers with DeleteRecordOK, run DeleteChildren,
    ''' then execute the delete command, audit and broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' A zero key is rejected before any provider or database call.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " record where PurchaseOrderPaymentGroupId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim funcResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, funcResult.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    funcResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    funcResult.Result = IMethodResult.MethodResultStatus.Error
                End If

                Return funcResult

        End Select

        Try
            Dim result As IMethodResult = OpenRecord(value)

            ' if the deleted date mentioned lies before the today's date then consider recored is not deleted
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

            ' The early return above applies only after a successful open, so a failed open
            ' reaches this point and its result is returned unchanged.
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            'Check record is not assigned to anything that doesn't allow deleting of children
            result = DeleteRecordOK(value, True)
            ' DeleteRecordOK was called with ignoreWarnings True, so only errors, such as linked
            ' PurchaseOrderGroup records, stop the delete here; the caller's ignoreWarnings is not
            ' used for this check.
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
            'Delete any children which can also be deleted
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            'No need to call OpenRecord since not only do we not have any filters (with primary key) 
            'filled including FilterArguments, but also DeleteDate is already filled
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                ' Id is an Integer property, so the value is converted implicitly when it is set.
                .Id = value
            End With

            ' CreateDeleteDbCommand builds the statement from this Id filter, and the Using block
            ' disposes the command after it runs.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' Marked deleted only after the command ran without throwing; audit comes next, then
            ' the broadcast.
            RecordIsDeleted = True

            DeleteRecordAudit()
            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict; it is turned into the application's
            ' foreign-key message instead of the raw error text.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Purchase Order Payment Group' Record: " & ex.Message, ex)
            End If
        End Try

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Purpose: Checks whether specified record can be deleted

        Dim errorResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        ' Win and Web clients get the provider's verdict, with its error and warning text placed
        ' on the returned result.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebClient Then
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, errorResult.ErrorMessage, errorResult.WarningMessage, ignoreWarnings) = True Then
                errorResult.Result = IMethodResult.MethodResultStatus.Successful
            Else
                errorResult.Result = IMethodResult.MethodResultStatus.Failed

            End If

            Return errorResult
        End If

        Dim sName As String = ClassNameAsWords
        Dim c As Integer
        ' Any PurchaseOrderGroup counted for this group as of now blocks deletion, and the message
        ' includes the count, for example "... is currently assigned to 3 ... record(s), cannot
        ' delete".
        With New PurchaseOrderGroup(mSysArgs, mDbTransaction)
            'assigned_to_joint
            c = .RecordCountByPurchaseOrderPaymentGroupId(value, DateTime.Now)
            If c > 0 Then errorResult.ErrorMessage &= sName & " is currently assigned to " & c & " " & .ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End With

        ' Errors always fail; with ignoreWarnings a warning-only result succeeds, otherwise any
        ' warning fails; a result with neither succeeds.
        If Len(errorResult.ErrorMessage) > 0 Then
            Return errorResult
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(errorResult.WarningMessage) > 0 Then
            Return errorResult
        Else
            'No Faults or Warnings
            errorResult.Result = IMethodResult.MethodResultStatus.Successful
            Return errorResult
        End If

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload receives a new instance created with mSysArgs only, with no
        ' transaction, together with the Ids and the flags.
        Return DeleteRecordsByIds(New PurchaseOrderPaymentGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult


        ' The FilterArguments carries no record filter beyond what its constructor adds, so the
        ' base delete is scoped only by the default DeletedDate parameter.
        Dim filterargs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterargs, False, False)


    End Function

    ''' <summary>
    ''' No child types are removed here; Successful is returned for every input, so DeleteRecord
    ''' always continues past this step.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, _
                                                ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Purchase Order Payment Group", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments()

        If EnforceDelete Then filterArgs.ClearFilterParameters()

        Return filterArgs

    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Purpose: ReActivate a previously deleted record
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub 'No DeletedDate field

        ' Works on a freshly opened instance in the same transaction, leaving this object's own
        ' row untouched; open and save failures are thrown as ApplicationException instead of
        ' being returned.
        Dim myDB As New PurchaseOrderPaymentGroup(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = myDB.OpenRecord(value)

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' The deletion time is captured before it is cleared and is moved back one minute before
        ' being passed to the child lookup.
        Dim previousDeletedDate As Date = myDB.DeletedDate

        With myDB
            'Change DeletedDate by subtracting an amount of time
            'Note: If we set deletedDate to '01-01-1900 then the record would not display
            'even in forms that have togglebook showing all records because although
            'the Deleted Date is invisible to the screen, Radgrid still honours it 
            'by hiding this record
            previousDeletedDate = previousDeletedDate.AddMinutes(-1)
            ' Setting EmptyDateValue through the property also sets RecordIsDeleted False on that
            ' instance before it is saved.
            .DeletedDate() = Constants.EmptyDateValue
            result = .SaveRecord()

            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
        End With
        ' Children are reactivated only after the parent save succeeds; an exception above leaves
        ' them untouched.
        ReActivateChildRecords(value, previousDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        ' Lists the PurchaseOrderGroup children for this Id using the adjusted deletion date and
        ' reactivates each through its own ReActivateRecord, one save per child.
        Dim PurchaseOrderGroup As New PurchaseOrderGroup(mSysArgs, mDbTransaction)
        'purchasegroup_child
        Dim list As List(Of PurchaseOrderGroup) = PurchaseOrderGroup.ListAsPurchaseOrderGroupsByPurchaseOrderPaymentGroupId(value, originalDeletedDate)
        For Each child As PurchaseOrderGroup In list
            child.ReActivateRecord(child.ID)
        Next
    End Sub

#End Region

#Region " Fetch Methods "

#Region " PurchaseOrderPaymentGroups "

    Public Function PurchaseOrderPaymentGroups() As IQueryable(Of PurchaseOrderPaymentGroup)
        ' A new FilterArguments is passed, so only the constructor's default DeletedDate parameter
        ' filters the rows.
        Return PurchaseOrderPaymentGroups(New FilterArguments())
    End Function

    Private Function PurchaseOrderPaymentGroups(ByVal filterArgs As IFilterArguments) As IQueryable(Of PurchaseOrderPaymentGroup)
        ' Each row of OpenRecordSelect becomes its own loaded instance sharing this transaction;
        ' the list is wrapped as an in-memory IQueryable, so further LINQ operators run in memory,
        ' not in SQL.
        Dim results As New List(Of PurchaseOrderPaymentGroup)
        Dim dataTable As DataTable
        Dim sSQL As String = FieldNames.OpenRecordSelect
        Dim sOrderBySQL As String = String.Empty
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBySQL)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In dataTable.Rows
            Dim newObject As New PurchaseOrderPaymentGroup(mSysArgs, mDbTransaction)
            newObject.OpenRecordByDataRow(row)
            results.Add(newObject)
        Next
        Return results.ToArray.AsQueryable
    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable


        'Standard List As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        End Select


        Dim sSQL As String
        Dim sOrderBySQL As String
        Dim sGroupBySQL As String
        Dim sWhereSQL As String

        ' The single Case Else branch accepts only an empty OptionalStringArgument and throws for
        ' any other value, so no named list variants exist on this path.
        Select Case filterArgs.OptionalStringArgument
            Case Else
                If filterArgs.OptionalStringArgument = "" Then
                    sSQL = LIST_SQL
                    sOrderBySQL = LIST_SQL_ORDER_BY
                    sGroupBySQL = ""
                Else
                    Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End If
        End Select

        ' The filter's parameters become the WHERE text passed to CreateCommand together with the
        ' select, order and group text.
        sWhereSQL = CreateWhereFromArrayList(filterArgs)

        Dim dataTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhereSQL, sOrderBySQL, sGroupBySQL)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Return dataTable

    End Function

#End Region

#Region " Combos "

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        ' This override has no ClientType check; the SQL is built here for every client type and
        ' handed to the base overload with the filter.
        Select Case filterArgs.OptionalStringArgument
            Case Else
                If filterArgs.OptionalStringArgument = "" Then


                    Dim sGroupBySQL As String = ""
                    Dim sOrderBySQL As String = ""
                    Dim sSQL As String = ""


                    sOrderBySQL = " ORDER BY [dbo].[PurchaseOrderPaymentGroup].PurchaseOrderPaymentGroupNumber ASC"


                    ' Columns are aliased ID and Number for the combo's value and text, ordered by
                    ' number.
                    sSQL = "SELECT " & " [dbo].[PurchaseOrderPaymentGroup].PurchaseOrderPaymentGroupId As [ID], [dbo].[PurchaseOrderPaymentGroup].PurchaseOrderPaymentGroupNumber AS [Number] FROM [dbo].[PurchaseOrderPaymentGroup]"

                    Dim sWhereSQL As String = CreateWhereFromArrayList(filterArgs)
                    Return FetchListForComboControl(filterArgs, sSQL, sWhereSQL, sOrderBySQL, sGroupBySQL)
                Else
                    Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End If
        End Select
    End Function

    ''' <summary>
    ''' Tests whether the row's number is unique within the given table after mapping the column
    ''' name through GetMappedFieldNames; only the number column is compared.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim sMemberVariableList(0) As String
        sMemberVariableList(0) = DISPLAY_FIELDNAME
        sMemberVariableList = GetMappedFieldNames(sMemberVariableList)
        Return Data.IsRecordUniqueInDataTable(datTable, row, sMemberVariableList)
    End Function

#End Region

#Region " FetchList "

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced with a new FilterArguments, so the default DeletedDate
        ' parameter still applies; orderBySql comes from the caller and is empty through the
        ' one-argument overload.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Select Case filterArgs.OptionalStringArgument
            Case Else
                If filterArgs.OptionalStringArgument = "" Then
                    'Standard FetchList

                    Dim sSelectSQL As String = "SELECT" & " [dbo].[PurchaseOrderPaymentGroup].PurchaseOrderPaymentGroupId AS [ID], [dbo].[PurchaseOrderPaymentGroup].PurchaseOrderPaymentGroupNumber AS [Number], [dbo].[PurchaseOrderPaymentGroup].StartDate AS [Start Date], [dbo].[PurchaseOrderPaymentGroup].EndDate AS [End Date], [dbo].[PurchaseOrderPaymentGroup].InvoiceDate AS [Invoice Date], [dbo].[PurchaseOrderPaymentGroup].DeletedDate AS [Deleted Date], [dbo].[PurchaseOrderPaymentGroup].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PurchaseOrderPaymentGroup].IncludesUnapproved AS [Includes Unapproved] FROM [dbo].[PurchaseOrderPaymentGroup] "
                    Dim sGroupBySQL As String = ""

                    Dim sWhereSQL As String = CreateWhereFromArrayList(filterArgs)
                    Return FetchList(filterArgs, sSelectSQL, sWhereSQL, orderBySql, sGroupBySQL)
                Else
                    Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End If
        End Select

    End Function

#End Region

#Region " FetchDataSet "

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

        End Select
        ' No named data sets exist on the direct path, so every fetchName there throws
        ' SystemException naming this type.
        Select Case fetchName

            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

#End Region

#Region " PerformGenericOperation "

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

        End Select
        ' No generic operations exist on the direct path; every methodName returns False with
        ' errmsg set.
        Select Case methodName

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

        End Select
        ' Same rule for the DataSet overload: only the provider path can succeed.
        Select Case fetchName


            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

#End Region

#Region " ListAsPurchaseOrderPaymentGroups "

    Public Function ListAsPurchaseOrderPaymentGroups() As List(Of PurchaseOrderPaymentGroup)
        ' Passes Nothing as the filter, unlike PurchaseOrderPaymentGroups(), which passes a new
        ' FilterArguments; the result is a List rather than an IQueryable.
        Return ListAsPurchaseOrderPaymentGroups(Nothing)
    End Function

    Private Function ListAsPurchaseOrderPaymentGroups(ByVal filterArgs As IFilterArguments) As List(Of PurchaseOrderPaymentGroup)


        Dim result As New List(Of PurchaseOrderPaymentGroup)
        Dim dataTable As DataTable
        Dim sSQL As String = FieldNames.OpenRecordSelect
        Dim sOrderBySQL As String = String.Empty

        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBySQL)
            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In dataTable.Rows
            Dim newObject As New PurchaseOrderPaymentGroup(mSysArgs, mDbTransaction)
            newObject.OpenRecordByDataRow(row)
            result.Add(newObject)
        Next

        Return result
    End Function

#End Region


#Region " Linq To Sql "

    ''' <summary>
    ''' Each ByDeletedDate helper sets DeletedDate with the "&gt;=" operator, keeping rows whose
    ''' DeletedDate is on or after the given moment, and passes the filter to the matching
    ''' unfiltered method.
    ''' </summary>
    Public Function PurchaseOrderPaymentGroupsByDeletedDate(ByVal value As Date) As IQueryable(Of PurchaseOrderPaymentGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return PurchaseOrderPaymentGroups(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPurchaseOrderPaymentGroupsByDeletedDate(ByVal value As Date) As List(Of PurchaseOrderPaymentGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsPurchaseOrderPaymentGroups(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows with the same "&gt;=" DeletedDate filter through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' Each property records a filter on one column of TABLE_NAME with a comparison operator, "="
    ''' unless another is given, so .Id("&lt;&gt;") = 5 stores a PurchaseOrderPaymentGroupId filter
    ''' with operator "&lt;&gt;"; getters return the stored value, or the default shown (0, "",
    ''' Date.MinValue, Nothing, False) when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PurchaseOrderPaymentGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PurchaseOrderPaymentGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [PurchaseOrderPaymentGroupNumber](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [StartDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "StartDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "StartDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range setters hand both bounds to SetDateRange for the named column.
        ''' </summary>
        Public Sub StartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "StartDate", fromDate, toDate)
        End Sub

        Public Property [EndDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "EndDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "EndDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub EndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "EndDate", fromDate, toDate)
        End Sub

        Public Property [InvoiceDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "InvoiceDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property [IncludesUnapproved](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IncludesUnapproved", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IncludesUnapproved", DbType.Boolean, value, arithOperator)
            End Set
        End Property

#Region " Constructors "
        Public Sub New()
            ' Every new filter starts with the base class's default DeletedDate parameter on
            ' TABLE_NAME.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
#End Region

    End Class
#End Region

#Region "FieldNames"

    ''' <summary>
    ''' Id and PurchaseOrderPaymentGroupId name the same column; ToArray lists the nine columns in
    ''' the same order as OpenRecordSelect, and InitDataRow and GetFieldNames use that list.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "PurchaseOrderPaymentGroupId"
        Public Const PurchaseOrderPaymentGroupId As String = "PurchaseOrderPaymentGroupId"
        Public Const PurchaseOrderPaymentGroupNumber As String = "PurchaseOrderPaymentGroupNumber"
        Public Const StartDate As String = "StartDate"
        Public Const EndDate As String = "EndDate"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const IncludesUnapproved As String = "IncludesUnapproved"
        Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderPaymentGroupId, PurchaseOrderPaymentGroupNumber, StartDate, EndDate, InvoiceDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, IncludesUnapproved FROM [dbo].[PurchaseOrderPaymentGroup]"

        Public Shared Function ToArray() As String()
            Return {PurchaseOrderPaymentGroupId, 
                    PurchaseOrderPaymentGroupNumber, 
                    StartDate, 
                    EndDate, 
                    InvoiceDate, 
                    DeletedDate, 
                    CreatedDateTime, 
                    ConcurTimeStamp, 
                    IncludesUnapproved}
        End Function
    End Class
#End Region

#Region " RadControls "

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function


#Region " RecordData Get/Set "

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' The getter turns the current row into a dictionary; the setter loads one back and
            ' rebuilds the state that opening a record would set.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A fresh object has no row yet, so NewData creates one before the dictionary is
            ' copied in.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)

            ' OldId takes the loaded key so a later update targets this row; a key of 0 marks the
            ' record as new, so the next save inserts, and RecordIsDeleted follows DeletedDate.
            OldId = ID

            mbIsNew = CInt(mDataRow(FieldNames.PurchaseOrderPaymentGroupId)) = 0

            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

#End Region

    Protected Overrides Sub mDataTableInit()
        ' Defaults decide what a new row holds before AddNew overwrites some of them: key 0, which
        ' reads as unsaved, an empty number, StartDate equal to Date.Today at the moment the table
        ' is built rather than when a row is added, a fixed far-future EndDate, EmptyDateValue for
        ' InvoiceDate and DeletedDate, and False for IncludesUnapproved.
        mDataTable = New DataTable
        With mDataTable
            Dim column As New DataColumn(FieldNames.PurchaseOrderPaymentGroupId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.StartDate, GetType(Date))
            column.DefaultValue = Date.Today
            .Columns.Add(column)

            column = New DataColumn(FieldNames.EndDate, GetType(Date))
            column.DefaultValue = New Date(2099, 12, 31, 0, 0, 0, 0)
            .Columns.Add(column)

            column = New DataColumn(FieldNames.InvoiceDate, GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            ' No default is given, so CreatedDateTime stays DBNull until set, and the property
            ' reads it as Date.MinValue.
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

            column = New DataColumn(FieldNames.IncludesUnapproved, GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)
        End With
    End Sub

#End Region

End Class
