' Maps one row of the OperationalCostObjectType table (code, description, soft-delete date,
' creation time and a row-version stamp) onto a business object whose state lives in one DataRow
' shaped by mDataTableInit. Most operations branch on mSysArgs.ClientType: WCF and Web API clients
' hand saves, deletes, lists and generic calls to DalvaVanProvider, while other clients build SQL
' here and run it through Torvovia.Core.Data under the shared mDbTransaction. A local save
' validates the fields, checks code uniqueness and the stamp against the database, then runs an
' INSERT or a stamp-guarded UPDATE and reads back the new Id and stamp. Deletes open the row
' first, run the permission and child steps, then issue the delete command. The nested
' FilterArguments class builds the filters every query here uses.
Imports DorleZa.Interfaces
Imports System.Data.SqlClient
Imports DorleZa.DapperObjects
Imports DorleZa.Models

''' <summary>
''' Business object for one row of the table, held in mDataRow. Local clients read and write SQL
''' Server directly; WCF and Web API clients pass each operation to DalvaVanProvider. DeletedDate
''' equal to EmptyDateValue means the record is active.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class OperationalCostObjectType
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Undefined is 0 and each later member takes the next value in order, so PurchaseOrder is 1
    ''' and Debit is 6; inserting a member in the middle shifts the number of every member after it.
    ''' </summary>
    Public Enum OperationalCostObjectTypeIndex
        Undefined = 0
        PurchaseOrder
        Despatch
        Packrun
        Credit
        PaymentAccount
        Debit
    End Enum

    ''' <summary>
    ''' Column name of the description, reused as DisplayMember, as the DataRow column name for the
    ''' description and as the SQL parameter name for it in SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "OperationalCostObjectTypeDescription"
    Public Const ClassNameToText As String = "Operational Cost Object Type"
    Public Const TABLE_NAME As String = "[dbo].[OperationalCostObjectType]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Returned as the ConcurTimeStamp validation error when IsTimeStampCurrent reports that the
    ''' stored stamp no longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Query behind local ListAsDataTable; the code and description columns get spaced aliases for
    ''' display, and LIST_SQL_ORDER_BY is appended after the WHERE text built from the filter.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OperationalCostObjectTypeId, OperationalCostObjectTypeCode As [Operational Cost Object Type Code], OperationalCostObjectTypeDescription As [Operational Cost Object Type Description] FROM [dbo].[OperationalCostObjectType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OperationalCostObjectTypeDescription"

    ''' <summary>
    ''' Lets base-class code obtain a filter object that knows this table's columns; the new
    ''' instance already carries the default deleted-date parameter its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a reflected property name into the column it reads, for filter expressions; ID
    ''' maps to the key column and only the six listed names are accepted, so a new property must be
    ''' added here before it can be filtered on, otherwise NotSupportedException names it.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "OperationalCostObjectTypeId"
            Case "OperationalCostObjectTypeCode"
                Return "OperationalCostObjectTypeCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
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

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Shows the code, through UniqueDescription, whenever an instance is turned into text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "OperationalCostObjectTypeCode"
        End Get
    End Property
    ''' <summary>
    ''' Builds the text from the code alone, so the text is only as distinct as the code;
    ''' ValidateRecordUsingDatabase keeps codes unique among saved rows on local saves.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(OperationalCostObjectTypeCode)

            Return sb.ToString
        End Get
    End Property
    ''' <summary>
    ''' ValueMember below returns the same key column while DisplayMember returns the description,
    ''' so a list bound through these members shows descriptions and yields Ids.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "OperationalCostObjectTypeId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "OperationalCostObjectTypeId"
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

    ''' <summary>
    ''' Column-name constants shared by the property accessors, the SQL builders and the validation
    ''' code; Id and OperationalCostObjectTypeId name the same column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "OperationalCostObjectTypeId"
        Public Const OperationalCostObjectTypeId As String = "OperationalCostObjectTypeId"
        Public Const OperationalCostObjectTypeCode As String = "OperationalCostObjectTypeCode"
        Public Const OperationalCostObjectTypeDescription = "OperationalCostObjectTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Local object lists load rows with this SELECT, also returned by GetOpenRecordSelect; its
        ''' columns match ToArray and the DataTable built in mDataTableInit, so adding a column
        ''' means changing all three.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  OperationalCostObjectTypeId, OperationalCostObjectTypeCode, OperationalCostObjectTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OperationalCostObjectType]"
        ''' <summary>
        ''' This order is what InitDataRow and GetFieldNames hand to the base class.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"OperationalCostObjectTypeId", OperationalCostObjectTypeCode, OperationalCostObjectTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value the Id column defaults to and the value
            ' RecordData treats as a new record.
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = Value
            End If
        End Set
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[OperationalCostObjectType]", "OperationalCostObjectTypeCode")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")> _
    <System.ComponentModel.DisplayName("Code")> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")> _
    Public Property OperationalCostObjectTypeCode() As String
        Get
            Return mDataRow(FieldNames.OperationalCostObjectTypeCode)
        End Get
        Set(ByVal Value As String)
            ' Trims leading and trailing spaces before storing, so "  AB " is saved and checked
            ' for uniqueness as "AB"; VB's Trim turns Nothing into an empty string, which
            ' ValidateRecord then rejects.
            mDataRow(FieldNames.OperationalCostObjectTypeCode) = Trim(Value)
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey("[dbo].[OperationalCostObjectType]", "OperationalCostObjectTypeDescription")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")> _
    <System.ComponentModel.DisplayName("Description")> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> _
    Public Property OperationalCostObjectTypeDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Stored trimmed, as with the code; ValidateRecord checks only that the value is not
            ' empty, so the 50-character attribute is enforced only by whatever reads the
            ' attribute.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[OperationalCostObjectType]", "DeletedDate")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")> _
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' Nothing, the Date default, is stored as EmptyDateValue, the value that marks an
            ' active record.
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is kept in step with the stored date here, so assigning
            ' EmptyDateValue to reactivate also clears the flag.
            Me.RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue

            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[OperationalCostObjectType]", "CreatedDateTime")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")> _
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so it is DBNull until AddNew stamps it or a loaded row
            ' supplies it; DBNull comes back as Nothing. It has no setter and the INSERT does not
            ' send it.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <Torvovia.Interfaces.RadPropertyKey("[dbo].[OperationalCostObjectType]", "ConcurTimeStamp")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")> _
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new record or a row without a stamp returns Nothing; otherwise the stored byte
            ' array is returned as it is.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts a fresh record: mbIsNew and OldId 0 route the next save to the INSERT, and the new
    ''' row is then stamped with the creation time and marked active.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' DateTime.Now is the local machine clock, not the server date that DeleteRecord compares
        ' against.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: field values stay, but Id 0 and mbIsNew make
    ''' the next SaveRecord insert; the old stamp does not matter to the insert because its stamp
    ''' parameter is output-only. Because the copy keeps the original code,
    ''' ValidateRecordUsingDatabase will reject it until the code is changed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("OperationalCostObjectTypeId") = 0 'SetId to 0 so that a copy is saved to database
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query; any other value goes through CInt, so Nothing
        ' becomes an Id filter of 0 and a non-numeric value throws.
        If IsDBNull(value) Then
            Return False
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(args)
        End If
    End Function

    ''' <summary>
    ''' Builds a blank row from a temporary instance's schema, created with this instance's
    ''' arguments and transaction, and passes it with the ordered field list to the base overload
    ''' along with the caller's row by reference.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newDataRow As DataRow
        Dim tmpObject As New OperationalCostObjectType(mSysArgs, mDbTransaction)

        newDataRow = tmpObject.mDataTable.NewRow

        InitDataRow(dataRow, newDataRow, OperationalCostObjectType.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return OperationalCostObjectType.FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        ' CInt turns Nothing into 0, so both 0 and Nothing fail here without a query; any other
        ' key becomes a single Id filter.
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(args)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by code instead of Id; local saves reject a code already held by another row, so the
    ''' code works as a lookup key.
    ''' </summary>
    Public Function OpenRecordByOperationalCostObjectTypeCode(operationalCostObjectTypeCode As String) As Torvovia.Interfaces.IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .OperationalCostObjectTypeCode = operationalCostObjectTypeCode
        End With
        Return OpenRecordByFilterArguments(args)
    End Function
    Public Function RecordExistsForOperationalCostObjectTypeCode(operationalCostObjectTypeCode As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .OperationalCostObjectTypeCode = operationalCostObjectTypeCode
        End With
        Return RecordExists(args)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Add or Edit is fixed from mbIsNew before saving, because a successful insert clears
        ' mbIsNew while the audit and broadcast must still report Add.
        Dim action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        Dim result As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        If mbIsNew Then
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Add
        Else
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Edit
        End If
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Select Case mSysArgs.ClientType
            ' Remote clients skip local validation and SQL: the provider saves and fills the error
            ' message, and only a provider success triggers the broadcast.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                Dim remoteResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, remoteResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    remoteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ServiceError
                End If
                Return remoteResult
            Case Else
                ' Reset on every local attempt so the flag reflects only this save's concurrency
                ' outcome.
                ReOpenRequired = False
                ' Field checks and database checks fill one list, so the caller gets every problem
                ' in one result; nothing is written while the list has entries.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                Else
                    Try
                        Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' The UPDATE's WHERE includes the stamp, so zero affected rows means the
                        ' row changed or vanished since it was loaded; ReOpenRequired tells the
                        ' caller to reload before retrying, and nothing below runs.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                            ReOpenRequired = True
                            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If
                        ' Only an insert takes the identity from ReturnId; for an update ReturnId
                        ' just echoes the WhereId value.
                        If mbIsNew Then
                            mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                        End If
                        ' The fresh stamp is copied back so the next UPDATE's WHERE matches the
                        ' row as it now stands; without it a second save from this object would
                        ' see zero rows and report a concurrency error.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If
                        SaveRecordAudit(action)
                        ' AcceptChanges makes the saved values the row's new original values.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(action, ID)
                        End If
                        ' OldId now names the saved row, so the next UPDATE's WhereId and
                        ' IsTimeStampCurrent target it, and mbIsNew False routes the next save to
                        ' the UPDATE.
                        OldId = ID
                        mbIsNew = False
                        result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        result = New Torvovia.Core.MethodResult("Error Saving Operational Cost Object Type", ex)
                    End Try
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Dim args As FilterArguments
        Select Case mSysArgs.ClientType
            ' Remote clients hand the whole checked and unchecked set to the provider in one call.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                Dim remoteResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, remoteResult.ErrorMessage) Then
                    remoteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ServiceError
                End If
                Return remoteResult
            Case Else
                Dim parentKey As Integer = CInt(parentId)
                args = New FilterArguments
                With args
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedKey As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(args) Then
                            AddNew()
                            Dim saveResult As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                            If saveResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next
                    ' Each unchecked key that exists is deleted with EnforceDelete set; the flag
                    ' is not cleared afterwards, so it stays set on this instance. The loop
                    ' returns the first failed delete result, leaving earlier deletes in place
                    ' unless the surrounding transaction is rolled back.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedKey As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = unCheckedKey
                        If RecordExists(args) Then
                            EnforceDelete = True
                            Dim deleteResult As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                            If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The SQL follows mbIsNew while the parameters follow bIsInsert; SaveRecord passes mbIsNew for
    ''' both so they agree, and any other caller must keep them equal or the stamp parameter's
    ''' direction will not suit the SQL.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As System.Data.Common.DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    ''' <summary>
    ''' Sends only code, description and DeletedDate; the Id comes from the identity column. The
    ''' trailing SELECT reads SCOPE_IDENTITY(), the identity created in this scope, and the new
    ''' row's stamp into the output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New System.Text.StringBuilder
        sql.Append("INSERT INTO [dbo].[OperationalCostObjectType](")
        sql.Append("OperationalCostObjectTypeCode")
        sql.Append(", OperationalCostObjectTypeDescription")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @OperationalCostObjectTypeCode")
        sql.Append(", @OperationalCostObjectTypeDescription")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OperationalCostObjectType] WHERE OperationalCostObjectTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New System.Text.StringBuilder
        sql.Append("UPDATE [dbo].[OperationalCostObjectType] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE OperationalCostObjectTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OperationalCostObjectType] WHERE OperationalCostObjectTypeId=@WhereId")
        Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId is OldId, the Id the record was loaded or last saved under, not the current ID
        ' field, so editing the Id value does not redirect the update.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names must match the placeholders used by both SQL builders.
        myDb.AddInParameter(myDbCommand, FieldNames.OperationalCostObjectTypeCode, DbType.String, OperationalCostObjectTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, OperationalCostObjectTypeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' The stamp parameter is added directly on a SqlCommand, so the command from the database
        ' object must be a SqlCommand or DirectCast throws InvalidCastException.
        Dim timeStampParameter As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no earlier stamp, so the parameter is output-only; an update sends the
        ' loaded stamp for its WHERE and receives the new stamp through the same parameter.
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only emptiness is checked; the setters trim, so a value of spaces only arrives here empty
    ''' and is rejected, while values copied in through RecordData bypass the setters.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If String.IsNullOrEmpty(OperationalCostObjectTypeCode) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.OperationalCostObjectTypeCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(OperationalCostObjectTypeDescription) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows with the same code, excluding this record by Id. Example: editing Id 7
    ''' with code "PO" counts rows with code "PO" and Id other than 7; a new record has ID 0, so any
    ''' saved "PO" row blocks the save.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        Dim args As New FilterArguments
        With args
            ' Cleared before the code and Id conditions are set; the error text below tells the
            ' user that deleted rows may be the conflicting match.
            .ClearFilterParameters()
            .OperationalCostObjectTypeCode = OperationalCostObjectTypeCode
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(args) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.OperationalCostObjectTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' A stale stamp is reported as a validation error before any write, on top of the stamp
        ' check in the UPDATE's own WHERE.
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The constant is not empty, so the comparison runs: a filter on OldId and the held stamp
        ' goes to the base overload, keyed by OldId rather than ID just as the UPDATE is.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id = CInt(OldId)
                .ConcurTimeStamp = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(args)
        End If
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Equals against the Integer literal 0 refuses only a boxed Integer zero; zero held in
        ' another numeric type passes this check and reaches OpenRecord.
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where OperationalCostObjectTypeId has not been specified.")
        Else
            Dim result As Torvovia.Interfaces.IMethodResult
            Select Case mSysArgs.ClientType
                Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                    result = New Torvovia.Core.MethodResult
                    ' EnforceDelete is passed along so the provider can apply the same rule the
                    ' local branch applies.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                    Else
                        result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ServiceError
                    End If
                    Return result
                Case Else
                    Try
                        ' Opening first loads the stored DeletedDate for the check below and
                        ' surfaces a missing record as OpenRecord's failure.
                        result = OpenRecord(value)
                        ' Unless EnforceDelete is set, a record whose DeletedDate is already
                        ' earlier than the server's date returns Success without another delete;
                        ' the date comes from mSysArgs under the same transaction, not from the
                        ' local clock.
                        If result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                        End If
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        ' DeleteRecordOK is always asked with ignoreWarnings True here, whatever
                        ' the caller passed, so only errors stop the delete; the caller's
                        ' ignoreWarnings goes on to DeleteChildren instead.
                        result = DeleteRecordOK(value, True)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        ' The delete command is built from a filter on this Id alone through
                        ' CreateDeleteDbCommand.
                        Dim args As New FilterArguments
                        With args
                            .ClearFilterParameters()
                            .Id = CInt(value)
                        End With
                        Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(args)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                        ' RecordIsDeleted, the audit and the broadcast happen only after the
                        ' command ran without an exception.
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then
                            Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    Catch ex As Exception
                        ' A SqlException with this Number gets its message rebuilt by the
                        ' foreign-key message builder. Every other exception gets a generic
                        ' message with its raw text.
                        If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
                            Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                        Return New Torvovia.Core.MethodResult("Error Deleting 'Operational Cost Object Type' Record: " & ex.Message, ex)
                    End Try
            End Select
        End If
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                ' Remote clients ask the provider, which fills the error and warning text of the
                ' result.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                ' Local checks run in order: error text fails, ignoreWarnings turns the rest into
                ' Success, warning text returns the Failed result with its warning, and otherwise
                ' the result becomes Success.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The fresh instance is built from mSysArgs alone, so it does not share this instance's
        ' mDbTransaction.
        Return DeleteRecordsByIds(New OperationalCostObjectType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        ' No Clear call is made, so the filter holds only the default deleted-date parameter its
        ' constructor adds, and it goes to DeleteRecordsByFilterArguments with both flags False.
        Dim args As New FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' Deletes nothing and returns Success; DeleteRecord still calls it between DeleteRecordOK and
    ''' the delete command, so child handling would go here.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Operational Cost Object Type", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a new filter with its constructor's default deleted-date parameter, or with all
    ''' parameters cleared when EnforceDelete is set.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function

    ''' <summary>
    ''' Restores a soft-deleted record through a separate instance on the same transaction, so this
    ''' object's own row is not touched; the DeletedDate constant is not empty, so the body runs.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length <> 0 Then
            Dim record As New OperationalCostObjectType(mSysArgs, mDbTransaction)
            Dim result As Torvovia.Interfaces.IMethodResult = record.OpenRecord(value)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If
            ' The old deletion date less one minute is kept before clearing it; a record deleted
            ' at 10:30 passes 10:29 to ReActivateChildRecords.
            Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
            ' Setting EmptyDateValue also clears RecordIsDeleted through the setter; SaveRecord
            ' then writes the change, and a failure from either the open or the save is thrown as
            ' InvalidOperationException with the result's message.
            record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            result = record.SaveRecord()
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing here, so ReActivateRecord restores only this row.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Runs OpenRecordSelect with the caller's filter handed to CreateCommand and wraps each row in
    ''' its own instance sharing mSysArgs and mDbTransaction; unlike ListAsDataTable it has no
    ''' remote branch.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of OperationalCostObjectType)
        Dim list As New List(Of OperationalCostObjectType)
        Dim table As DataTable
        Dim item As OperationalCostObjectType
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In table.Rows
            item = New OperationalCostObjectType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, so the only condition is its default deleted-date parameter.
    ''' </summary>
    Public Function OperationalCostObjectTypes() As IQueryable(Of OperationalCostObjectType)
        Return OperationalCostObjectTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Rows are loaded in full and then exposed through AsQueryable over an array, so any LINQ a
    ''' caller adds runs in memory, not as SQL.
    ''' </summary>
    Private Function OperationalCostObjectTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of OperationalCostObjectType)
        Dim list As New List(Of OperationalCostObjectType)
        Dim table As DataTable
        Dim item As OperationalCostObjectType
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In table.Rows
            item = New OperationalCostObjectType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list.ToArray.AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        ' Remote clients get the provider's table. Locally only an empty OptionalStringArgument is
        ' supported and anything else throws NotImplementedException before any SQL runs; the
        ' WHERE text comes from the filter's parameters and the rows are sorted by description.
        Dim sql, orderBySql, groupBySql, whereSql As String
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, groupBySql)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Has no client-type branch, so remote clients also build this SQL and pass it to the base
    ''' overload. Columns are aliased ID and Description, and rows are sorted by code, not by the
    ''' description shown.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sql, orderBySql, groupBySql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                sql = "SELECT  [dbo].[OperationalCostObjectType].OperationalCostObjectTypeId As [ID], [dbo].[OperationalCostObjectType].OperationalCostObjectTypeDescription AS [Description] FROM [dbo].[OperationalCostObjectType]"
                orderBySql = " ORDER BY [dbo].[OperationalCostObjectType].OperationalCostObjectTypeCode ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Checks code uniqueness within an in-memory table, after GetMappedFieldNames maps the
    ''' property name to the table's column name.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldNames As String() = New String() {"OperationalCostObjectTypeCode"}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced by a new FilterArguments carrying the default deleted-date
        ' parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sql, groupBySql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Columns get display aliases; orderBySql comes from the caller and is empty when
                ' reached through the one-argument overload.
                sql = "SELECT [dbo].[OperationalCostObjectType].OperationalCostObjectTypeId AS [ID], [dbo].[OperationalCostObjectType].OperationalCostObjectTypeCode AS [Code], [dbo].[OperationalCostObjectType].OperationalCostObjectTypeDescription AS [Description], [dbo].[OperationalCostObjectType].DeletedDate AS [Deleted Date], [dbo].[OperationalCostObjectType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[OperationalCostObjectType] "
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' No fetch names are handled locally: every local call throws NotImplementedException naming
    ''' the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Local clients support no method names and always return False with errmsg set; remote
    ''' clients pass the call to the provider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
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
    ''' Same pattern as the string overload: local clients always return False with errMsg naming
    ''' the fetch, remote clients delegate.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsOperationalCostObjectTypes() As List(Of OperationalCostObjectType)
        ' Passes Nothing as the filter, so CreateCommand receives no filter object at all, unlike
        ' the overloads that build a new FilterArguments.
        Return ListAsOperationalCostObjectTypes(Nothing)
    End Function

    Private Function ListAsOperationalCostObjectTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of OperationalCostObjectType)
        Dim list As New List(Of OperationalCostObjectType)
        Dim table As DataTable
        Dim item As OperationalCostObjectType
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In table.Rows
            item = New OperationalCostObjectType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Only the requested properties are fetched through FetchListWithProperties; each returned row
    ''' becomes its own instance through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsOperationalCostObjectTypesWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of OperationalCostObjectType)
        Dim list As New List(Of OperationalCostObjectType)
        Dim table As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim item As OperationalCostObjectType
        For Each row As DataRow In table.Rows
            item = New OperationalCostObjectType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Filters DeletedDate &gt;= value; with a value of today's date it returns rows whose deletion
    ''' date is today or later.
    ''' </summary>
    Public Function OperationalCostObjectTypesByDeletedDate(ByVal value As Date) As IQueryable(Of OperationalCostObjectType)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return OperationalCostObjectTypes(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsOperationalCostObjectTypesByDeletedDate(ByVal value As Date) As List(Of OperationalCostObjectType)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsOperationalCostObjectTypes(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Same DeletedDate &gt;= filter as the helpers above, returning only the count.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function

    Public Sub New()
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
    ''' Sets UsesDeletedDate True and the words used in messages; ClassNameAsWords appears in
    ''' DeleteRecord's failure text.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Get turns the row into a key/value dictionary; Set copies a dictionary into the row,
    ''' creating a row through NewData when none exists, then derives OldId, new-ness and deleted
    ''' state from the copied values.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A copied Id of 0 makes the next save an insert; any other Id makes it an update
            ' against that Id, since OldId was set to it just above.
            mbIsNew = CInt(mDataRow(FieldNames.Id)) = 0
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns and their defaults: Id 0, empty strings, DeletedDate
    ''' EmptyDateValue and stamp Nothing; CreatedDateTime has no default and stays DBNull until set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As New DataColumn(FieldNames.Id, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(FieldNames.OperationalCostObjectTypeCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(column)
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

    ''' <summary>
    ''' Filter builder for this table: each setter records a condition on one column with the given
    ''' operator, "=" by default, and each getter reads the stored value back or a type default.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id condition is set.
                Return Me.GetFilterValue(Of Integer)(OperationalCostObjectType.TABLE_NAME, "OperationalCostObjectTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OperationalCostObjectType.TABLE_NAME, "OperationalCostObjectTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OperationalCostObjectTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(OperationalCostObjectType.TABLE_NAME, "OperationalCostObjectTypeCode", "")
            End Get
            Set(ByVal value As String)
                ' Code and description filters use DbType.AnsiString, while the save parameters
                ' send them as DbType.String.
                SetFilter(OperationalCostObjectType.TABLE_NAME, "OperationalCostObjectTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OperationalCostObjectTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(OperationalCostObjectType.TABLE_NAME, OperationalCostObjectType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(OperationalCostObjectType.TABLE_NAME, OperationalCostObjectType.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(OperationalCostObjectType.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(OperationalCostObjectType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(OperationalCostObjectType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(OperationalCostObjectType.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(OperationalCostObjectType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on CreatedDateTime through SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(OperationalCostObjectType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(OperationalCostObjectType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Used by IsTimeStampCurrent to match the held stamp as a binary value.
                SetFilter(OperationalCostObjectType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter; callers in this class
        ''' that want other conditions call ClearFilterParameters first.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(OperationalCostObjectType.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

End Class
