' Maps one row of the DowntimeReasonToLabourRole table, a link between a DowntimeReasonId and a
' LabourRoleId, onto the in-memory DataRow mDataRow from the base business class, and saves,
' deletes, reactivates and lists such rows. Property accessors read and write mDataRow directly.
' SaveRecord validates the row and checks the concurrency timestamp, then runs an INSERT or UPDATE
' built from the row and copies the new id and timestamp back before accepting changes. OldId
' holds the key the row was loaded or last saved with, and both the UPDATE and the timestamp check
' find the row by it. JavaScript and Mobile clients skip the local SQL in several entry points and
' hand the call to the DalvaVanProvider. The nested FilterArguments class turns typed properties
' into filter parameters for the list, count and delete methods, and FieldNames fixes the column
' order used to initialise rows.
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

Imports System.Runtime.InteropServices
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Text
Imports System.Runtime.Serialization

''' <summary>
''' Records are soft-deleted through DeletedDate: UsesDeletedDate is set in NewCommon, and
''' RecordIsDeleted is True whenever DeletedDate differs from Constants.EmptyDateValue.
''' </summary>
<DataContract()>  _
Public Class DowntimeReasonToLabourRole
    Inherits BaseBusinessClass
    
    ''' <summary>
    ''' Names each record in lists and combo boxes. The same constant is also the DowntimeReasonId
    ''' column name and parameter name in the SQL below, so changing its value changes those
    ''' statements too.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DowntimeReasonId"
    
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon and used in user-facing messages such as the
    ''' DeleteRecord failure for a missing id.
    ''' </summary>
    Public Const ClassNameToText As String = "Downtime Reason To Labour Role"
    
    ''' <summary>
    ''' FilterArguments passes this name with every filter parameter it sets, and the list and save
    ''' statements use the same bracketed name.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DowntimeReasonToLabourRole]"
    ''' <summary>
    ''' Caches the related object loaded by the DowntimeReason property. It is reopened whenever its
    ''' ID no longer matches the link's foreign key.
    ''' </summary>
    Private _downtimeReason As DowntimeReason
    ''' <summary>
    ''' Cache behind the LabourRole property, kept in step with LabourRoleId in the same way.
    ''' </summary>
    Private _labourRole As LabourRole
    
    Public SkipDbUniquesness As Boolean
    
    ''' <summary>
    ''' Attached to the ConcurTimeStamp field when ValidateRecordUsingDatabase finds that the stored
    ''' timestamp no longer matches the one held in memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Base query for the local path of ListAsDataTable. The WHERE text from the filter and
    ''' LIST_SQL_ORDER_BY are passed to CreateCommand separately. Only the id and DowntimeReasonId
    ''' (shown as Downtime Reason) are returned.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DowntimeReasonToLabourRoleId, DowntimeReasonId As [Downtime Reason] FROM [dbo].[DowntimeReasonToLabourRole]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DowntimeReasonId"
    
    ''' <summary>
    ''' Lets base-class code build the filter type that knows this table's columns and adds the
    ''' default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function
    
    ''' <summary>
    ''' Translates a property used in a filter expression into its column name. ID maps to
    ''' DowntimeReasonToLabourRoleId, and the others map to columns of the same name; for example, a
    ''' member named LabourRoleId yields "LabourRoleId". Any other member, including the
    ''' DowntimeReason and LabourRole navigation properties, throws NotSupportedException, so a new
    ''' column needs a case here before it can be filtered on.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Dim fieldName As String
        
        Select Case m.Name
            Case "ID"
                fieldName = "DowntimeReasonToLabourRoleId"
            Case DISPLAY_FIELDNAME
                fieldName = DISPLAY_FIELDNAME
            Case "LabourRoleId"
                fieldName = "LabourRoleId"
            Case "DeletedDate"
                fieldName = "DeletedDate"
            Case "CreatedDateTime"
                fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                fieldName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        
        Return fieldName
    End Function
    
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
    
    ''' <summary>
    ''' Builds the text from DowntimeReasonId alone, so a link with reason 7 reads "7" whatever its
    ''' LabourRoleId. Two links that share a reason therefore get the same description. ToString
    ''' returns this value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim s As StringBuilder = New StringBuilder
            If s.Length > 0 Then
                s.Append(", ")
            End If
            s.Append(Me.DowntimeReasonId.ToString)
            Return s.ToString
        End Get
    End Property
    
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property
    
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "DowntimeReasonToLabourRoleId"
        End Get
    End Property
    
    ''' <summary>
    ''' Binding takes the key column as the value and DowntimeReasonId (DisplayMember) as the shown
    ''' text.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "DowntimeReasonToLabourRoleId"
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
    
    ''' <summary>
    ''' A DBNull key reads as 0, which OpenRecord rejects as an unspecified id. Setting Nothing or
    ''' DBNull stores DBNull, and any other value is stored as given. The UPDATE still finds the row
    ''' by OldId, not by this value.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("DowntimeReasonToLabourRoleId")) Then
                Return 0
            Else
                Return mDataRow("DowntimeReasonToLabourRoleId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                Me.mDataRow("DowntimeReasonToLabourRoleId") = DBNull.Value
            Else
                Me.mDataRow("DowntimeReasonToLabourRoleId") = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Reads the raw column with CInt, so a DBNull value throws. New rows start at 0 from the
    ''' column default, and ValidateRecord reports 0 as not specified.
    ''' </summary>
    <DisplayName("Downtime Reason")> _
    <RadPropertyKey("[dbo].[DowntimeReasonToLabourRole]", "DowntimeReasonId")> _
    <[Required](ErrorMessage:="Downtime Reason is required")> _
    <UIHint("DDLDowntimeReasons")> _
    <RadListFilterAttribute(True)> _
    Public Property DowntimeReasonId() As Integer
        Get
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the DowntimeReason named by DowntimeReasonId, sharing this object's system
    ''' arguments and transaction. The cached object is reused while its ID equals the foreign key.
    ''' Otherwise an id of -1 resets it to a blank record and any other id reopens it. For example,
    ''' changing DowntimeReasonId from 3 to 8 makes the next read call OpenRecord(8). If that fails,
    ''' the cache is cleared and an ApplicationException carries the result's error message.
    ''' </summary>
    Public ReadOnly Property DowntimeReason As DowntimeReason
        Get
            If _downtimeReason Is Nothing Then
                _downtimeReason = New DowntimeReason(Me.mSysArgs, Me.mDbTransaction)
                _downtimeReason.AddNew()
            End If

            ' The With block keeps its own reference, so .ClassNameAsWords in the throw still
            ' reads the object after the field has been set to Nothing.
            With _downtimeReason
                If CInt(.ID) <> Me.DowntimeReasonId Then
                    If Me.DowntimeReasonId = -1 Then
                        .AddNew()
                    Else
                        Dim Result As IMethodResult = .OpenRecord(Me.DowntimeReasonId)
                        If Result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _downtimeReason = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & Result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            
            Return _downtimeReason
        End Get
    End Property

    ''' <summary>
    ''' Same storage rules as DowntimeReasonId: CInt over the raw column, with the 0 default that
    ''' ValidateRecord treats as missing.
    ''' </summary>
    <DisplayName("Labour Role")> _
    <RadPropertyKey("[dbo].[DowntimeReasonToLabourRole]", "LabourRoleId")> _
    <[Required](ErrorMessage:="Labour Role is required")> _
    <UIHint("DDLLabourRoles")> _
    <RadListFilterAttribute(True)> _
    Public Property LabourRoleId() As Integer
        Get
            Return CInt(mDataRow("LabourRoleId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("LabourRoleId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Works like DowntimeReason but is keyed by LabourRoleId and cached in _labourRole. A failed
    ''' open clears the cache and throws with the result's message.
    ''' </summary>
    Public ReadOnly Property LabourRole As LabourRole
        Get
            If _labourRole Is Nothing Then
                _labourRole = New LabourRole(Me.mSysArgs, Me.mDbTransaction)
                _labourRole.AddNew()
            End If

            With _labourRole
                If CInt(.ID) <> Me.LabourRoleId Then
                    If Me.LabourRoleId = -1 Then
                        .AddNew()
                    Else
                        Dim Result As IMethodResult = .OpenRecord(Me.LabourRoleId)
                        If Result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _labourRole = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & Result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            
            Return _labourRole
        End Get
    End Property

    ''' <summary>
    ''' The getter applies CDate to the raw column, so it relies on AddNew and the column default
    ''' keeping the value at EmptyDateValue rather than DBNull.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[DowntimeReasonToLabourRole]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As DateTime)
            ' A Nothing date (DateTime.MinValue) becomes EmptyDateValue, so RecordIsDeleted is
            ' False exactly when the stored date is that marker. Any other date marks the record
            ' deleted.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Read-only. It is stamped in memory by AddNew or filled from a loaded row, and DBNull reads
    ''' as Nothing, i.e. DateTime.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[DowntimeReasonToLabourRole]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property
    
    ''' <summary>
    ''' Version bytes used for optimistic concurrency. SaveRecord overwrites them with the value
    ''' returned by each INSERT or UPDATE, and both IsTimeStampCurrent and the UPDATE's WHERE clause
    ''' compare against them. DBNull reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[DowntimeReasonToLabourRole]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Replaces the current row with a fresh one from CreateDataRow, so anything held before is
    ''' discarded. The keys and OldId start at 0, which makes the next SaveRecord an INSERT. The
    ''' INSERT does not send CreatedDateTime, so the clock value set here exists only in memory
    ''' until the row is reloaded.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
    
    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Every column except the key keeps its value,
    ''' mbIsNew makes the next save an INSERT, and OldId 0 detaches the copy from the source row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("DowntimeReasonToLabourRoleId") = 0 'in order to save - must set id to zero
    End Sub
    
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    
    ''' <summary>
    ''' DBNull counts as not existing. Any other value is converted with CInt and looked up by key
    ''' through the filter overload, so a non-numeric value throws.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
             Return False
        End If
        
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[ClearFilterParameters]()
            .[Id]("=") = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function
    
    ''' <summary>
    ''' Builds a template row from a new instance's table and hands it, with the FieldNames column
    ''' order, to the base overload that initialises the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim _myDataRow As DataRow = New DowntimeReasonToLabourRole(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, _myDataRow, FieldNames.ToArray)
    End Sub
    
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function
    
    ''' <summary>
    ''' An id that converts to 0, Nothing included, fails at once without a query. Other values are
    ''' loaded through a filter on the key. A value that CInt cannot convert throws.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If
        
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[ClearFilterParameters]()
            .[Id]("=") = CInt(value)
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function
    
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    
    ''' <summary>
    ''' The Add or Update action is fixed from mbIsNew before anything runs, so the same action is
    ''' broadcast and audited whichever path is taken.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim bSysAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            bSysAction = IObjectEvents.zalbeRexAction.AddRecord
        Else
            bSysAction = IObjectEvents.zalbeRexAction.UpdateRecord
        End If
        
        ' JavaScript and Mobile clients hand the whole save to DalvaVanProvider. No local
        ' validation, concurrency check or SQL runs for them, and the provider's error text lands
        ' in ErrorMessage.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScript, ISystemArguments.ClientTypeIndex.Mobile
                Dim localResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, localResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(bSysAction, Me.ID)
                    End If
                    localResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    localResult.Result = IMethodResult.MethodResultStatus.ProviderError
                End If
                Return localResult
        End Select
        
        Dim results As List(Of IValidateRecordResult)
        Dim bIsError As Boolean
        ' Reset on each attempt; it is set again only when the write affects no rows.
        Me.ReOpenRequired = False
        
        ' Field rules run first and the concurrency check appends to the same list, so the caller
        ' gets every problem in one MethodResult. Any entry stops the save before SQL runs.
        results = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(results)
        bIsError = (results.Count > 0)

        If bIsError Then
            Return New MethodResult(results)
        End If
        
        ' An unchanged row returns Success without touching the database, so no timestamp copy,
        ' audit or broadcast happens.
        If Not Me.HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success) 'nothing to update but no error so return success
        End If
        
        Try
            Dim intNumRowsAffected As Integer
            
            ' The command is built as an INSERT or UPDATE from mbIsNew with all parameters bound,
            ' and runs with mDbTransaction.
            Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)
            intNumRowsAffected = Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, cmd)
            
            ' For an UPDATE, the WHERE clause matches both OldId and the timestamp, so a zero
            ' count means the row was removed or changed since it was read. The caller gets
            ' RecordMissing, and ReOpenRequired signals that the row should be reloaded.
            If intNumRowsAffected = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordMissing)
            End If
            
            ' Only inserts read ReturnId back. It is filled by SCOPE_IDENTITY in the INSERT batch,
            ' so a new identity of 42 becomes the in-memory key.
            If mbIsNew Then
                mDataRow("DowntimeReasonToLabourRoleId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            End If
            ' The literal is never empty, so the fresh timestamp from the batch's trailing SELECT
            ' is copied back on every successful write. Without it, the next UPDATE would compare
            ' against stale bytes and match no rows.
            If "ConcurTimeStamp".Length > 0 Then
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If
            
            ' The audit runs before AcceptChanges, while the DataRow still holds its pre-save
            ' original values. AcceptChanges then clears the row's pending-change state.
            SaveRecordAudit(bSysAction)
            
            mDataRow.AcceptChanges()
            
            If broadCastEvents Then
                Me.Broadcast(bSysAction, Me.ID)
            End If
            
            ' From here on, both the UPDATE and IsTimeStampCurrent locate the row by the key just
            ' saved.
            OldId = Me.ID 'to re enable ability to update the primary key value if it has been modified
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            result = New MethodResult("Error Saving Downtime Reason To Labour Role", ex)
        End Try
        
        Return result
    End Function

    ''' <summary>
    ''' JavaScript and Mobile clients delegate to DalvaVanProvider. Locally, the first failing save
    ''' or delete result is returned at once and later values are not processed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
                                                  parentObjectTypeName As String,
                                                  parentId As Object,
                                                  checkedValues As Object(),
                                                  UnCheckedValues As Object(),
                                                  optionalArgument As Object) As IMethodResult
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScript, ISystemArguments.ClientTypeIndex.Mobile
                Dim localResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, UnCheckedValues, optionalArgument, localResult.ErrorMessage) Then
                    localResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    localResult.Result = IMethodResult.MethodResultStatus.ProviderError
                End If
                Return localResult
        End Select
        
        ' parentId is used as the DowntimeReasonId of every link, and each array entry is a
        ' LabourRoleId. With parentId 5, checked {2, 3} and unchecked {4}, links (5,2) and (5,3)
        ' are inserted if absent and (5,4) is deleted if present. Links that are already present
        ' and checked, or absent and unchecked, are left alone.
        Dim UserId As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments
        For intCtr As Integer = 0 To checkedValues.Length - 1
            Dim checkedValue As Integer = CInt(checkedValues(intCtr))
            With filterArgs
                .ClearFilterParameters()
                .DowntimeReasonId("=") = UserId
                .LabourRoleId("=") = checkedValue
            End With
            If RecordExists(filterArgs) = False Then 'Add this record
                ' AddNew reuses this instance, so the record it held before the call is replaced.
                ' After the loop, it holds the last link inserted.
                Me.AddNew()
                Me.DowntimeReasonId = UserId
                Me.LabourRoleId = checkedValue
                Dim sr As IMethodResult = Me.SaveRecord(False)
                If sr.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return sr
                End If
            End If
        Next
        
        For intCtr As Integer = 0 To UnCheckedValues.Length - 1
            Dim uncheckedValue As Integer = CInt(UnCheckedValues(intCtr))
            With filterArgs
                .ClearFilterParameters()
                .DowntimeReasonId("=") = UserId
                .LabourRoleId("=") = uncheckedValue
            End With
            If RecordExists(filterArgs) = True Then 'delete this record
                ' EnforceDelete is set on this instance and this method does not set it back.
                Me.EnforceDelete = True
                Dim dm As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                If dm.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return dm
                End If
            End If
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement type follows mbIsNew, while bIsInsert only sets the timestamp parameter's
    ''' direction. SaveRecord passes mbIsNew for both, so the two agree there.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                                           ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        
        If Me.mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim s As StringBuilder = New StringBuilder
        s.Append("INSERT INTO [dbo].[DowntimeReasonToLabourRole](")
        s.Append(DISPLAY_FIELDNAME)
        s.Append(", LabourRoleId")
        s.Append(", DeletedDate")
        s.Append(") VALUES(")
        s.Append(" @DowntimeReasonId")
        s.Append(", @LabourRoleId")
        s.Append(", @DeletedDate")
        s.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DowntimeReasonToLabourRole] WHERE DowntimeReasonToLabourRoleId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(s.ToString)
    End Function
    
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim s As StringBuilder = New StringBuilder
        s.Append("UPDATE [dbo].[DowntimeReasonToLabourRole] SET ")
        s.Append(SaveRecordUpdateSQLGet())
        s.Append(" WHERE DowntimeReasonToLabourRoleId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        s.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DowntimeReasonToLabourRole] WHERE DowntimeReasonToLabourRoleId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(s.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function
    
    ''' <summary>
    ''' Binds DowntimeReasonId, LabourRoleId and DeletedDate from the current row for either
    ''' statement.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                                                   ByVal myDbCommand As System.Data.Common.DbCommand, _
                                                                   bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, DowntimeReasonId)
        myDb.AddInParameter(myDbCommand, "LabourRoleId", DbType.Int32, LabourRoleId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The cast to SqlCommand ties this to SQL Server commands; any other DbCommand throws
        ' InvalidCastException. On insert the timestamp is output-only. On update, the held bytes
        ' go in for the WHERE match and the new bytes come back.
        Dim p As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If
        
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4) ' This assures that we get the Identity back after the save completes
    End Sub
    
    ''' <summary>
    ''' Only checks that both foreign keys are non-zero, matching the 0 default of their columns.
    ''' For example, a new row with only LabourRoleId 4 set yields one error keyed on
    ''' DowntimeReasonId. Whether the ids exist, or whether the pair is already linked, is not
    ''' checked here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim result As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
        
        If DowntimeReasonId = 0 Then
            result.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Downtime Reason must be specified."))
        End If
        If LabourRoleId = 0 Then
            result.Add(New Torvovia.Core.ValidateRecordResult("LabourRoleId", "Labour Role must be specified."))
        End If
        Return result
    End Function
    
    ''' <summary>
    ''' Adds a concurrency error when the stored timestamp differs from the one in memory, so
    ''' SaveRecord fails with validation results instead of reaching the UPDATE.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
    
    ''' <summary>
    ''' Looks for a row whose key is OldId and whose timestamp equals the in-memory ConcurTimeStamp,
    ''' using the base filter overload. The literal test never returns early because the string is
    ''' not empty.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[ClearFilterParameters]()
            .[Id]("=") = CInt(OldId)
            .[ConcurTimeStamp]("=") = ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function
    
    ''' <summary>
    ''' Order of work: open the record, return early if it is already deleted, ask DeleteRecordOK,
    ''' delete children, then run the delete command, audit and broadcast. Equals(0) matches only a
    ''' boxed Integer zero. A zero of another numeric type goes on to OpenRecord, which rejects it
    ''' after CInt.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where DowntimeReasonToLabourRoleId has not been specified.")
        End If

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScript, ISystemArguments.ClientTypeIndex.Mobile
                Dim localResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, localResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If
                    localResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    localResult.Result = IMethodResult.MethodResultStatus.ProviderError
                End If
                Return localResult
        End Select
        
        Dim rslt As IMethodResult
        
        Try
            rslt = Me.OpenRecord(value)
            ' And and AndAlso share precedence and are evaluated left to right, so all three terms
            ' must hold. A successfully opened record whose DeletedDate is before the server date,
            ' with EnforceDelete off, returns Success without anything being deleted.
            If rslt.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then
                Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            
            If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rslt
            End If
                
            ' Called with ignoreWarnings True whatever this method was given, so only errors, not
            ' warnings, stop the delete here.
            rslt = Me.DeleteRecordOK(value, True)
            If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rslt
            End If
            
            ' Children are handled first, so a failure there returns before the row itself is
            ' touched.
            rslt = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rslt
            End If
            
            Dim filterArgs As New FilterArguments
            With filterArgs
                .[ClearFilterParameters]()
                .[Id]("=") = CInt(value) 'only delete specified DowntimeReasonToLabourRoleId
            End With
            ' CreateDeleteDbCommand builds the statement for the filtered key. The Using block
            ' disposes the command even when execution throws into the Catch below.
            Using deleteCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, deleteCommand)
            End Using
            
            ' The record is flagged, audited and broadcast only after the command returns without
            ' an exception; its row count is not checked.
            Me.RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then
                Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
            End If
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' A SqlException with this Number is reported through the shared foreign-key
            ' message builder. Any other exception gets the generic text plus its own message.
            If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            
            Return New MethodResult("Error Deleting 'Downtime Reason To Labour Role' Record: " & ex.Message, ex)
        End Try
    End Function
    
    ''' <summary>
    ''' Remote clients get the provider's error and warning text in the returned result. Locally,
    ''' the order is: an error message fails, ignoreWarnings returns a new Success, a warning
    ''' message returns the result still marked Fail, and otherwise the result becomes Success. The
    ''' messages checked are those of the result created at the top, since no local rule fills them
    ''' in.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim Result As MethodResult = New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Fail)

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScript, ISystemArguments.ClientTypeIndex.Mobile
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, Result.ErrorMessage, Result.WarningMessage, ignoreWarnings) Then
                    Result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return Result
        End Select
        
        Dim name As String = Me.ClassNameAsWords
        
        If Len(Result.ErrorMessage) > 0 Then
            Return Result
        End If
        
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        
        If Len(Result.WarningMessage) > 0 Then
            Return Result
        End If

        Result.Result = IMethodResult.MethodResultStatus.Success
        Return Result
    End Function
    
    ''' <summary>
    ''' Hands the base overload a new instance built from the system arguments only, without
    ''' mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New DowntimeReasonToLabourRole(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    
    ''' <summary>
    ''' Uses a fresh FilterArguments, which still carries the DeletedDate parameter its constructor
    ''' adds, with broadcasting and ignoreWarnings both off.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' Deletion of any child table information must happen in this method. At this point in the code execution the DowntimeReasonToLabourRoleId has been verified
            ' and set and ByVal value is that id so it may be used to locate related data. Any errors occuring here should be trapped and
            ' a new method result should be returned for the code executing this method to inspect.
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Downtime Reason To Labour Role", ex)
        End Try
    End Function
    
    ''' <summary>
    ''' ClearFilterParameters runs only when EnforceDelete is set. Otherwise the DeletedDate
    ''' parameter added by the constructor stays in the filter that the delete-by helpers extend.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
    
    ''' <summary>
    ''' Deletes by reason id; for example, value 5 targets every link of reason 5 that the filter
    ''' admits.
    ''' </summary>
    Public Function DeleteRecordsByDowntimeReasonId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DowntimeReasonId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    
    Public Function DeleteRecordsByLabourRoleId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.LabourRoleId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    
    ''' <summary>
    ''' Works on a separate instance, so this object's row is untouched, and the literal test lets
    ''' the block run on every call. A failed open or save throws ApplicationException with the
    ''' result's message. ReActivateChildRecords receives the deleted date minus one minute, so a
    ''' link deleted at 10:30 passes 10:29.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If Not "DeletedDate".Length = 0 Then
            Dim temp As New DowntimeReasonToLabourRole(Me.mSysArgs, Me.mDbTransaction)
            Dim f As IMethodResult = temp.OpenRecord(value)
            If f.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(f.ErrorMessage)
            End If
            Dim originalDeletedDate As DateTime = temp.DeletedDate.AddMinutes(-1)
            temp.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            f = temp.SaveRecord()
            If f.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(f.ErrorMessage)
            End If
            Me.ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object,
                                                ByVal originalDeletedDate As Date)
        ' Called to reactivate objects that where deleted as a result
        ' of the deleted of this object
    End Sub
    
    ''' <summary>
    ''' Loads the rows admitted by a default filter, which includes its DeletedDate parameter.
    ''' </summary>
    Public Function DowntimeReasonToLabourRoles() As IQueryable(Of DowntimeReasonToLabourRole)
        Return DowntimeReasonToLabourRoles(New FilterArguments())
    End Function

    ''' <summary>
    ''' Runs the full-column select with the given filter and no ORDER BY, and opens each row in its
    ''' own instance through OpenRecordByDataRow, sharing this object's arguments and transaction.
    ''' The IQueryable wraps an in-memory array, so later LINQ operators run in memory, not in SQL.
    ''' </summary>
    Private Function DowntimeReasonToLabourRoles(ByVal filterArgs As IFilterArguments) As IQueryable(Of DowntimeReasonToLabourRole)
        Dim result As List(Of DowntimeReasonToLabourRole) = New List(Of DowntimeReasonToLabourRole)
        Dim rows As DataTable
        Dim item As DowntimeReasonToLabourRole

        Dim sql As String = "SELECT  DowntimeReasonToLabourRoleId, DowntimeReasonId, LabourRoleId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DowntimeReasonToLabourRole]"
        Dim orderBySql As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            rows = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, myDbCommand)
        End Using
        
        For Each row As DataRow In rows.Rows
            item = New DowntimeReasonToLabourRole(Me.mSysArgs, Me.mDbTransaction)
            item.OpenRecordByDataRow(row)
            result.Add(item)
        Next

        Return result.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is accepted; any other value throws SystemException.
    ''' The filter's WHERE text is combined with LIST_SQL and LIST_SQL_ORDER_BY, so rows come back
    ''' ordered by DowntimeReasonId.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim datTable As DataTable
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScript, ISystemArguments.ClientTypeIndex.Mobile
                datTable = Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
                Return datTable
        End Select
        
        Dim sql As String
        Dim orderBySqlStr As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = LIST_SQL
                orderBySqlStr = LIST_SQL_ORDER_BY
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim WhereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sql, WhereSql, orderBySqlStr, groupBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using

        Return datTable

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function
    
    ''' <summary>
    ''' Only an empty OptionalStringArgument is accepted. The LEFT OUTER JOIN keeps links whose
    ''' reason row is missing, with a null description, and rows are sorted by reason description.
    ''' The blank orderBySql set first is overwritten before use.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sql As String
        Dim orderBySql As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""

                sql = "SELECT  [dbo].[DowntimeReasonToLabourRole].DowntimeReasonToLabourRoleId As [ID], [dbo].[DowntimeReason].DowntimeReasonDescription AS [Downtime Reason] FROM [dbo].[DowntimeReasonToLabourRole]  LEFT OUTER JOIN [dbo].[DowntimeReason] ON [dbo].[DowntimeReasonToLabourRole].DowntimeReasonId = [dbo].[DowntimeReason].DowntimeReasonId"

                orderBySql = " ORDER BY dbo.DowntimeReason.DowntimeReasonDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim WhereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, sql, WhereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Starts from an empty array and lets GetMappedFieldNames supply the columns compared. Returns
    ''' False when IsRecordUniqueInDataTable finds the row is not unique in datTable on those
    ''' columns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique( ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim fieldNames() As String = {}
        fieldNames = GetMappedFieldNames(fieldNames)
        If Not Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames) Then
            Return False
        End If

        Return True

    End Function
    
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a default one. Unlike the combo query, the INNER JOINs drop
    ''' links whose reason or labour role row is missing. orderBySql comes from the caller and is
    ''' empty from the single-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        
        Dim sql As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT [dbo].[DowntimeReasonToLabourRole].DowntimeReasonToLabourRoleId AS [ID], [dbo].[DowntimeReason].DowntimeReasonId, [dbo].[DowntimeReason].DowntimeReasonDescription AS [Downtime Reason], [dbo].[LabourRole].LabourRoleId, [dbo].[LabourRole].LabourRoleDescription AS [Labour Role], [dbo].[DowntimeReasonToLabourRole].DeletedDate AS [Deleted Date], [dbo].[DowntimeReasonToLabourRole].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[DowntimeReasonToLabourRole]  INNER JOIN dbo.[DowntimeReason] ON [dbo].[DowntimeReasonToLabourRole].[DowntimeReasonId] = dbo.[DowntimeReason].[DowntimeReasonId] INNER JOIN dbo.[LabourRole] ON [dbo].[DowntimeReasonToLabourRole].[LabourRoleId] = dbo.[LabourRole].[LabourRoleId]"
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)
    End Function
    
    ''' <summary>
    ''' Locally, no fetch name is recognised, so every call throws SystemException naming the fetch
    ''' and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScript, ISystemArguments.ClientTypeIndex.Mobile
                Dim iDataSet As DataSet = Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
                Return iDataSet
        End Select
        
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Locally, no method name is handled: errmsg is set and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScript, ISystemArguments.ClientTypeIndex.Mobile
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    
    ''' <summary>
    ''' The DataSet overload follows the same rule: locally, errMsg is set and the call returns
    ''' False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScript, ISystemArguments.ClientTypeIndex.Mobile
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, unlike DowntimeReasonToLabourRoles(), which builds a default
    ''' FilterArguments, so the rows returned depend on how CreateCommand treats a missing filter.
    ''' </summary>
    Public Function ListAsDowntimeReasonToLabourRoles() As List(Of DowntimeReasonToLabourRole)
        Return ListAsDowntimeReasonToLabourRoles(Nothing)
    End Function

    ''' <summary>
    ''' Same query and per-row loading as the IQueryable version, but returns the List itself.
    ''' </summary>
    Private Function ListAsDowntimeReasonToLabourRoles(ByVal filterArgs As IFilterArguments) As List(Of DowntimeReasonToLabourRole)
        Dim result As List(Of DowntimeReasonToLabourRole) = New List(Of DowntimeReasonToLabourRole)
        Dim rows As DataTable
        Dim item As DowntimeReasonToLabourRole

        Dim sql As String = "SELECT  DowntimeReasonToLabourRoleId, DowntimeReasonId, LabourRoleId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DowntimeReasonToLabourRole]"
        Dim orderBySql As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            rows = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, myDbCommand)
        End Using
        
        For Each row As DataRow In rows.Rows
            item = New DowntimeReasonToLabourRole(Me.mSysArgs, Me.mDbTransaction)
            item.OpenRecordByDataRow(row)
            result.Add(item)
        Next

        Return result
    End Function
    
    ''' <summary>
    ''' Each By-helper from here down builds a fresh filter with DeletedDate &gt;= the date given,
    ''' plus the key column where there is one. For example, value 5 with date D yields the links of
    ''' reason 5 whose DeletedDate is on or after D.
    ''' </summary>
    Public Function DowntimeReasonToLabourRolesByDowntimeReasonId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DowntimeReasonToLabourRole)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DowntimeReasonId("=") = value
        Return Me.DowntimeReasonToLabourRoles(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, but it goes through ListAsDataTable, so only the id and reason columns come
    ''' back, ordered by DowntimeReasonId.
    ''' </summary>
    Public Function ListAsDataTableByDowntimeReasonId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DowntimeReasonId("=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDowntimeReasonToLabourRolesByDowntimeReasonId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DowntimeReasonToLabourRole)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DowntimeReasonId("=") = value
        Return Me.ListAsDowntimeReasonToLabourRoles(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter fed to the combo query, so rows show the reason description and are sorted by
    ''' it.
    ''' </summary>
    Public Function FetchListForComboControlByDowntimeReasonId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DowntimeReasonId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function
    
    ''' <summary>
    ''' Labour-role counterpart of the reason helpers: LabourRoleId equals value, plus DeletedDate
    ''' &gt;= the given date.
    ''' </summary>
    Public Function DowntimeReasonToLabourRolesByLabourRoleId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DowntimeReasonToLabourRole)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourRoleId("=") = value
        Return Me.DowntimeReasonToLabourRoles(filterArgs)
    End Function

    Public Function ListAsDataTableByLabourRoleId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourRoleId("=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDowntimeReasonToLabourRolesByLabourRoleId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DowntimeReasonToLabourRole)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourRoleId("=") = value
        Return Me.ListAsDowntimeReasonToLabourRoles(filterArgs)
    End Function

    Public Function FetchListForComboControlByLabourRoleId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourRoleId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function
    
    ''' <summary>
    ''' Filters only on DeletedDate &gt;= value; no key column is set.
    ''' </summary>
    Public Function DowntimeReasonToLabourRolesByDeletedDate(ByVal value As Date) As IQueryable(Of DowntimeReasonToLabourRole)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.DowntimeReasonToLabourRoles(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDowntimeReasonToLabourRolesByDeletedDate(ByVal value As Date) As List(Of DowntimeReasonToLabourRole)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDowntimeReasonToLabourRoles(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts, through the base RecordCount, the rows for a reason id whose DeletedDate is on or
    ''' after the given date.
    ''' </summary>
    Public Function RecordCountByDowntimeReasonId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DowntimeReasonId("=") = value
        Return Me.RecordCount(filterArgs)
    End Function
    
    Public Function RecordCountByLabourRoleId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourRoleId("=") = value
        Return Me.RecordCount(filterArgs)
    End Function
    
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function
    
    Public Sub New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    
    ''' <summary>
    ''' Sets the readable class name used in messages and turns on the base class's DeletedDate
    ''' handling after the base initialisation.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
    
    ''' <summary>
    ''' Same column list as FieldNames.OpenRecordSelect and the object-list queries.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  DowntimeReasonToLabourRoleId, DowntimeReasonId, LabourRoleId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DowntimeReasonToLabourRole]"
    End Function
    
    ''' <summary>
    ''' The getter converts the current row to a dictionary. The setter creates a row first when
    ''' none exists, copies the dictionary in, then derives state: OldId takes the key, a key of 0
    ''' makes the record new, and a DeletedDate other than EmptyDateValue marks it deleted. For
    ''' example, key 12 gives an existing record that the next save updates by id 12. The new-record
    ''' test reads the key column with CInt, so a DBNull key throws here even though ID reads it as
    ''' 0.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If Me.mDataRow Is Nothing Then
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)

            Me.OldId = Me.ID 'to re enable ability to update the primary key value if it has been modified
            Me.mbIsNew = (CInt(mDataRow("DowntimeReasonToLabourRoleId")) = 0)
            Me.RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property
    
    ''' <summary>
    ''' Defines what new rows start with: the keys at 0, DeletedDate at EmptyDateValue,
    ''' CreatedDateTime with no default until AddNew sets it, and ConcurTimeStamp with a Nothing
    ''' default.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        
        With mDataTable.Columns
            Dim myColumn As DataColumn
            
            myColumn = New DataColumn("DowntimeReasonToLabourRoleId", GetType(Integer))
            myColumn.DefaultValue = 0
            .Add(myColumn) 'primary key
            
            myColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            myColumn.DefaultValue = 0
            .Add(myColumn) 'displayed field (or first field) in combo box
            
            myColumn = New DataColumn("LabourRoleId", GetType(Integer))
            myColumn.DefaultValue = 0
            .Add(myColumn)
            
            myColumn = New DataColumn("DeletedDate", GetType(DateTime))
            myColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Add(myColumn) ' Date the record is logically deleted
            
            myColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Add(myColumn)
            
            myColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            myColumn.DefaultValue = Nothing
            .Add(myColumn)
            
        End With
    End Sub
    
#Region "  FilterArguments  "

    ''' <summary>
    ''' Each property sets one filter parameter on a column of TABLE_NAME, using the operator passed
    ''' as its index, "=" by default; for example, DeletedDate("&gt;=") = d adds DeletedDate &gt;=
    ''' d. Getters return the stored filter value, or 0 or Nothing when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        
        Public Property Id(Optional [arithOperator] As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DowntimeReasonToLabourRoleId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DowntimeReasonToLabourRoleId", DbType.Int32, value, [arithOperator])
            End Set
        End Property
        
        Public Property DowntimeReasonId(Optional [arithOperator] As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, [arithOperator])
            End Set
        End Property
        
        Public Property LabourRoleId(Optional [arithOperator] As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "LabourRoleId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "LabourRoleId", DbType.Int32, value, [arithOperator])
            End Set
        End Property
        
        Public Property DeletedDate(Optional [arithOperator] As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, [arithOperator])
            End Set
        End Property
        
        ''' <summary>
        ''' Sets a from/to pair on DeletedDate through SetDateRange instead of a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        
        Public Property CreatedDateTime(Optional [arithOperator] As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, [arithOperator])
            End Set
        End Property
        
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        
        Public Property ConcurTimeStamp(Optional [arithOperator] As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, [arithOperator])
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default DeletedDate parameter, so queries built from a
        ''' fresh filter include it unless it is cleared.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Column-name constants; Id and DowntimeReasonToLabourRoleId both name the key column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "DowntimeReasonToLabourRoleId"
        
        Public Const DowntimeReasonToLabourRoleId As String = "DowntimeReasonToLabourRoleId"
        
        Public Const DowntimeReasonId As String = "DowntimeReasonId"
        
        Public Const LabourRoleId As String = "LabourRoleId"
        
        Public Const DeletedDate As String = "DeletedDate"
        
        Public Const CreatedDateTime As String = "CreatedDateTime"
        
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        
        Public Const OpenRecordSelect As String = "SELECT  DowntimeReasonToLabourRoleId, DowntimeReasonId, LabourRoleId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DowntimeReasonToLabourRole]"

        ''' <summary>
        ''' The order matches the columns created in mDataTableInit. InitDataRow and GetFieldNames
        ''' both use it, so a new column must be added in both places.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"DowntimeReasonToLabourRoleId", "DowntimeReasonId", LabourRoleId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
End Class
