' Maps one row of the [dbo].[PalletTemperature] table, a temperature reading tied to a pallet and
' a temperature type, onto a business object whose values all live in the inherited DataRow
' mDataRow, and loads, validates, saves, deletes, reactivates and lists such rows. Many operations
' check mSysArgs.ClientType first: web and WCF clients forward the call to
' mSysArgs.DalvaVanProvider, and other clients build SQL here and run it through the Data helpers
' inside the optional mDbTransaction. The nested FilterArguments class builds the filters that
' OpenRecord, RecordExists, the delete methods and the list methods pass to the base class.
' FieldNames keeps the column list in one place. Saving depends on mbIsNew, OldId and
' ConcurTimeStamp staying in step: mbIsNew chooses insert or update, OldId picks the row to
' update, and the timestamp protects that row against concurrent edits.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data


''' <summary>
''' Business object for one PalletTemperature row, marked as a data contract for serialization; its
''' fields are read from and written to mDataRow, whose columns and defaults are set up in
''' mDataTableInit.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> Public Class PalletTemperature
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This column is the row's visible label for FindMember and DisplayMember, and
    ''' UniqueDescription is built from the same PalletId value.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PalletId"
    Public Const ClassNameToText As String = "Pallet Temperature"
    ''' <summary>
    ''' Bracketed table name; FilterArguments passes it with every filter it stores, so each
    ''' generated condition names this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PalletTemperature]"

    ''' <summary>
    ''' Cached related Pallet; the Pallet property creates it on first use and reopens it whenever
    ''' its ID no longer matches PalletId.
    ''' </summary>
    Private _pallet As Pallet
    ''' <summary>
    ''' Cached related TemperatureType, kept in step with TemperatureTypeId in the same way as the
    ''' Pallet cache.
    ''' </summary>
    Private _temperatureType As TemperatureType

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message when the database no longer holds the
    ''' timestamp this object last read.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used by ListAsDataTable together with the ORDER BY below; it returns only the key and the
    ''' PalletId value, aliased as [Pallet].
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PalletTemperatureId, PalletId As [Pallet] FROM [dbo].[PalletTemperature]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletId"

    ''' <summary>
    ''' Base-class code that only knows IFilterArguments gets, through this, a filter that
    ''' understands this table's columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PalletTemperature.FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property name to its database column for filter expressions. Only the listed scalar
    ''' properties are mapped. Any other name, including the Pallet and TemperatureType navigation
    ''' properties, throws NotSupportedException, which names the property.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PalletTemperatureId"
            Case "PalletId"
                Return "PalletId"
            Case "TemperatureTypeId"
                Return "TemperatureTypeId"
            Case "TemperatureValues"
                Return "TemperatureValues"
            Case "TemperatureDate"
                Return "TemperatureDate"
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

    ''' <summary>
    ''' Returns False, so this type opts out of the base class's generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the pallet key as text: for example "42" for PalletId 42, or "-1" for a record that
    ''' still holds the PalletId column default.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder starts empty, so the label is PalletId.ToString() alone.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim description As New System.Text.StringBuilder()
            If description.Length > 0 Then
                description.Append(", ")
            End If
            description.Append(PalletId.ToString())
            Return description.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the identity column, so bound lists use
    ''' PalletTemperatureId as the value.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PalletTemperatureId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PalletTemperatureId"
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
    ''' A DBNull key reads as 0, the same value used by the column default and by Clone for an
    ''' unsaved record, so OpenRecord and RecordData both treat it as having no key. Setting Nothing
    ''' or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("PalletTemperatureId")) Then
                Return 0
            Else
                Return mDataRow("PalletTemperatureId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PalletTemperatureId") = DBNull.Value
                Return
            End If
            mDataRow("PalletTemperatureId") = value
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to the pallet. The column default of -1 marks it as unset, and ValidateRecord
    ''' rejects both -1 and 0. The getter's CInt throws InvalidCastException if the cell holds
    ''' DBNull.
    ''' </summary>
    <System.ComponentModel.DisplayName("Pallet"),
     RadPropertyKey("[dbo].[PalletTemperature]", "PalletId"),
     Required(ErrorMessage:="Pallet is required"),
     UIHint("DDLPallets"),
     RadListFilter(True, 0)>
    Public Property PalletId As Integer
        Get
            Return CInt(mDataRow("PalletId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PalletId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the related Pallet with the same system arguments and transaction. If the
    ''' cached object's ID differs from PalletId, the cache is reset with AddNew when PalletId is -1
    ''' and reopened otherwise. A failed open clears the cache and throws ApplicationException with
    ''' the open's error text.
    ''' </summary>
    Public ReadOnly Property Pallet As Pallet
        Get
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                ' CInt makes both sides Integer, so a boxed ID is compared by value. For example,
                ' changing PalletId from 5 to 7 leads to OpenRecord(7) on the next read.
                If CInt(.ID) <> PalletId Then
                    If PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PalletId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' After the cache is cleared, the next read builds a fresh Pallet and
                            ' tries again. The With block keeps its own reference, so
                            ' .ClassNameAsWords below still reads from the object just dropped.
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property

    <System.ComponentModel.DisplayName("Temperature Type"),
     RadPropertyKey("[dbo].[PalletTemperature]", "TemperatureTypeId"),
     Required(ErrorMessage:="Temperature Type is required"),
     UIHint("DDLTemperatureTypes"),
     RadListFilter(True, 0)>
    Public Property TemperatureTypeId As Integer
        Get
            Return CInt(mDataRow("TemperatureTypeId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("TemperatureTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy-load rule as Pallet, keyed on TemperatureTypeId. Only -1 takes the
    ''' AddNew branch, although this column's default is 0.
    ''' </summary>
    Public ReadOnly Property TemperatureType As TemperatureType
        Get
            If _temperatureType Is Nothing Then
                _temperatureType = New TemperatureType(mSysArgs, mDbTransaction)
                _temperatureType.AddNew()
            End If
            With _temperatureType
                If CInt(.ID) <> TemperatureTypeId Then
                    If TemperatureTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(TemperatureTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _temperatureType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _temperatureType
        End Get
    End Property

    ''' <summary>
    ''' The reading is stored as Decimal. ValidateRecord treats exactly 0 as not specified, so
    ''' SaveRecord's local path rejects a zero reading.
    ''' </summary>
    <System.ComponentModel.DisplayName("Temperature Values"),
     RadPropertyKey("[dbo].[PalletTemperature]", "TemperatureValues"),
     StringLength(12),
     Required(ErrorMessage:="Temperature Values is required")>
    Public Property TemperatureValues As Decimal
        Get
            Return CDec(mDataRow("TemperatureValues"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("TemperatureValues") = value
        End Set
    End Property

    ''' <summary>
    ''' Date of the reading. ValidateRecord rejects EmptyDateValue, which is also the column
    ''' default, so a new record must have this set before it can be saved.
    ''' </summary>
    <System.ComponentModel.DisplayName("Temperature Date"),
     RadPropertyKey("[dbo].[PalletTemperature]", "TemperatureDate"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     Required(ErrorMessage:="Temperature Date is required")>
    Public Property TemperatureDate As Date
        Get
            Return CDate(mDataRow("TemperatureDate"))
        End Get
        Set(ByVal value As Date)
            mDataRow("TemperatureDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete marker. The setter turns Date.MinValue into EmptyDateValue and sets
    ''' RecordIsDeleted to True for any other date, which keeps the flag and the cell in step. For
    ''' example, assigning Date.MinValue leaves the record active.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date"),
     RadPropertyKey("[dbo].[PalletTemperature]", "DeletedDate"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            If value = Date.MinValue Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. AddNew stamps Now into the row, but the insert statement does not name this
    ''' column. A DBNull cell reads as Date.MinValue.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time"),
     RadPropertyKey("[dbo].[PalletTemperature]", "CreatedDateTime"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp"),
     RadPropertyKey("[dbo].[PalletTemperature]", "ConcurTimeStamp"),
     UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Starts a blank record on a new row from CreateDataRow. CreatedDateTime gets the local clock,
    ''' and DeletedDate gets EmptyDateValue so RecordIsDeleted stays False. OldId 0 and mbIsNew make
    ''' the next save an insert.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: field values stay, the key becomes 0 and
    ''' mbIsNew is set, so the next SaveRecord inserts a new row. The kept ConcurTimeStamp is not
    ''' sent, because inserts mark that parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PalletTemperatureId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks existence by key. A DBNull value returns False without a query, and a non-numeric
    ''' value makes CInt throw.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim fArgs As New PalletTemperature.FilterArguments()
        With fArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(CType(fArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' Builds an empty template row from a fresh instance's table. This gives the base overload
    ''' this table's schema and default values to fill dataRow from, for the fields FieldNames
    ''' lists.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim templateRow As DataRow = New PalletTemperature(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, templateRow, PalletTemperature.FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return PalletTemperature.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' A key of 0 fails at once without any query, and Nothing also arrives here as 0 through CInt.
    ''' Any other key becomes an Id filter, and the row is loaded through
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If
        Dim fArgs As New PalletTemperature.FilterArguments()
        With fArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(fArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the current row. Remote clients hand the whole object to the provider and skip local
    ''' validation. Locally the steps run in this order: validate fields, check the timestamp
    ''' against the database, return early when nothing changed, write, refresh the key and
    ''' timestamp, audit, accept changes and broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim action As IObjectEvents.zalbeRexAction
        Dim result As IMethodResult = New MethodResult()

        ' The action is fixed before the write, because mbIsNew is cleared after a successful
        ' insert while the audit and broadcast still need Add.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Edit
        End If

        Dim errors As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Dim remoteResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, remoteResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return remoteResult

            Case Else
                ' Cleared first, so the flag only reflects a concurrency failure from this
                ' attempt.
                ReOpenRequired = False
                errors = ValidateRecord()
                ' Runs even when field validation has already failed, so the caller gets field
                ' errors and any timestamp conflict in one list.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' With no changes there is no SQL, audit or broadcast, but the result is still
                ' Success.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' A zero result means the update's WHERE matched no row with this key and
                    ' timestamp. ReOpenRequired tells the caller to reload before retrying, and
                    ' nothing is audited or accepted in that case.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If
                    If mbIsNew Then
                        ' Only inserts read ReturnId, which the insert SQL fills from
                        ' SCOPE_IDENTITY; updates keep their key.
                        mDataRow("PalletTemperatureId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If
                    ' The constant is non-empty, so the server's new timestamp is always copied
                    ' back. Without it, the next update would match on a stale value and report a
                    ' concurrency error.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(action)
                    ' Runs after the key and timestamp are written into the row, so those values
                    ' count as part of the accepted state.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    ' OldId now holds the saved key, and CreateUpdateDbCommand uses it as @WhereId
                    ' on the next save, so a newly inserted record then saves as an update.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    result = New MethodResult("Error Saving Pallet Temperature", ex)
                End Try
                Return result
        End Select
    End Function

    ''' <summary>
    ''' Syncs the rows of one pallet against a checked list. Remote clients delegate to the
    ''' provider. Locally parentId is read as the PalletId, and the first failing save or delete is
    ''' returned at once, leaving earlier changes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        Dim fArgs As PalletTemperature.FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Dim remoteResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, remoteResult.ErrorMessage) Then
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return remoteResult

            Case Else
                Dim parentKey As Integer = CInt(parentId)
                fArgs = New PalletTemperature.FilterArguments()
                With fArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedKey As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(CType(fArgs, IFilterArguments)) Then
                            AddNew()
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next

                    ' Each unchecked value is a TemperatureTypeId. A matching row for this pallet
                    ' and type is removed with EnforceDelete set, through the base
                    ' DeleteRecordsByFilterArguments, without broadcasting and with warnings
                    ' ignored.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedKey As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .PalletId = parentKey
                        .TemperatureTypeId = unCheckedKey
                        If RecordExists(CType(fArgs, IFilterArguments)) Then
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(fArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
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

    ''' <summary>
    ''' The insert or update statement is chosen from mbIsNew, while the timestamp parameter's
    ''' direction follows bIsInsert. SaveRecord passes mbIsNew for both, so they agree there.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCommand As DbCommand
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New System.Text.StringBuilder()
        With sql
            .Append("INSERT INTO [dbo].[PalletTemperature](")
            .Append("PalletId")
            .Append(", TemperatureTypeId")
            .Append(", TemperatureValues")
            .Append(", TemperatureDate")
            .Append(", DeletedDate")
            .Append(") VALUES(")
            .Append(" @PalletId")
            .Append(", @TemperatureTypeId")
            .Append(", @TemperatureValues")
            .Append(", @TemperatureDate")
            .Append(", @DeletedDate")
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletTemperature] WHERE PalletTemperatureId= SCOPE_IDENTITY()")
        End With
        Return myDb.GetSqlStringCommand(sql.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New System.Text.StringBuilder()
        With sql
            .Append("UPDATE [dbo].[PalletTemperature] SET ")
            .Append(SaveRecordUpdateSQLGet())
            .Append(" WHERE PalletTemperatureId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
            .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletTemperature] WHERE PalletTemperatureId=@WhereId")
        End With
        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
        ' OldId, not ID, is the target, so the row last loaded or saved is the one updated even if
        ' ID was changed in between.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
        Return dbCommand
    End Function

    ''' <summary>
    ''' Adds the five column values, the timestamp and the ReturnId output. The timestamp is added
    ''' through SqlCommand directly, so the command must be a SqlCommand; otherwise CType throws
    ''' InvalidCastException.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "PalletId", DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, "TemperatureTypeId", DbType.Int32, TemperatureTypeId)
        myDb.AddInParameter(myDbCommand, "TemperatureValues", DbType.Decimal, TemperatureValues)
        myDb.AddInParameter(myDbCommand, "TemperatureDate", DbType.DateTime, TemperatureDate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        Dim concurParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no timestamp yet, so the parameter is output only. An update sends the
        ' held value for the WHERE match and receives the new one back.
        If bIsInsert Then
            concurParameter.Direction = ParameterDirection.Output
        Else
            concurParameter.Direction = ParameterDirection.InputOutput
            concurParameter.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks required fields locally, without database access, adding one entry per failing field.
    ''' A record that still holds every column default returns four errors: PalletId -1,
    ''' TemperatureTypeId 0, TemperatureValues 0 and TemperatureDate EmptyDateValue.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' -1 is the PalletId column default and 0 the unset integer, so both count as missing.
        If PalletId = 0 OrElse PalletId = -1 Then
            errors.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
        End If
        If TemperatureTypeId = 0 Then
            errors.Add(New ValidateRecordResult("TemperatureTypeId", "Temperature Type must be specified."))
        End If
        If TemperatureValues = 0D Then
            errors.Add(New ValidateRecordResult("TemperatureValues", "Temperature Values must be specified."))
        End If
        If TemperatureDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errors.Add(New ValidateRecordResult("TemperatureDate", "Temperature Date must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Protected and Overridable, so a subclass can add more database checks; here only the
    ''' timestamp is tested.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Checks whether the database still holds this object's timestamp for OldId by passing both as
    ''' filters to the base overload. FieldNames.ConcurTimeStamp is non-empty, so the early True
    ''' return is not taken in this class.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If
        Dim fArgs As New PalletTemperature.FilterArguments()
        With fArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(CType(fArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' value.Equals(0) matches only a boxed Integer 0; for example a Long 0 passes this check.
    ''' Locally the steps are: open the record, check that the delete is allowed, delete children,
    ''' run the delete command, then audit and broadcast. Any SqlException or other exception is
    ''' turned into a failed result.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where PalletTemperatureId has not been specified.")
        End If

        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                result = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return result

            Case Else
                Try
                    result = OpenRecord(value)
                    ' And binds tighter than AndAlso, so once the open succeeds both the
                    ' server-date comparison and the EnforceDelete test run. A record whose
                    ' DeletedDate is already earlier than the server date counts as deleted and
                    ' returns Success with no further work, unless EnforceDelete is set.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' ignoreWarnings is passed as True here whatever the caller gave, so only
                    ' errors from DeleteRecordOK can stop the delete.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' Children are handled before the row itself; this class's DeleteChildren
                    ' always returns Success.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim fArgs As New PalletTemperature.FilterArguments()
                    With fArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With
                    ' The base CreateDeleteDbCommand builds the statement from this Id filter, and
                    ' Using disposes the command afterwards.
                    Using dbCommand As DbCommand = CreateDeleteDbCommand(fArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    ' The audit and broadcast run only if the delete command completed without an
                    ' exception.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' SqlExceptions with this Number get the foreign-key wording from
                    ' CoreApplication. Any other exception gets the generic message.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Pallet Temperature' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. Remote clients ask the provider, which fills in the
    ''' error and warning text. Locally no rule sets either message, so the result is Success unless
    ''' the constructor left a message in it.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else
                Dim classWords As String = ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If

                ' With ignoreWarnings set, any warning text is skipped and a new Success result is
                ' returned.
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Success
                Return result
        End Select
    End Function

    ''' <summary>
    ''' Delegates to the base overload with a fresh instance built from mSysArgs only, without this
    ''' object's transaction argument.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PalletTemperature(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The only filter is the DeletedDate parameter that the FilterArguments constructor adds, so
    ''' which rows match depends on that default.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim fArgs As New PalletTemperature.FilterArguments()
        Return DeleteRecordsByFilterArguments(fArgs, False, False)
    End Function

    ''' <summary>
    ''' There are no child tables to clear, so this returns Success; DeleteRecord still calls it
    ''' before removing the row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Pallet Temperature", ex)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete set, ClearFilterParameters runs on the new filter before any key is
    ''' added, so whatever the constructor added is cleared first. Without it, the constructor's
    ''' parameters stay in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PalletTemperature.FilterArguments
        Dim fArgs As New PalletTemperature.FilterArguments()
        If EnforceDelete Then
            fArgs.ClearFilterParameters()
        End If
        Return fArgs
    End Function

    ''' <summary>
    ''' Deletes the rows for one pallet through the base class, using the filter from
    ''' GetDeleteFilterArguments plus PalletId.
    ''' </summary>
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fArgs As PalletTemperature.FilterArguments = GetDeleteFilterArguments()
        fArgs.PalletId = value
        Return DeleteRecordsByFilterArguments(fArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as DeleteRecordsByPalletId, keyed on TemperatureTypeId.
    ''' </summary>
    Public Function DeleteRecordsByTemperatureTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fArgs As PalletTemperature.FilterArguments = GetDeleteFilterArguments()
        fArgs.TemperatureTypeId = value
        Return DeleteRecordsByFilterArguments(fArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Undeletes a record only when the class has a DeletedDate column. It opens a fresh copy in
    ''' the same transaction, clears DeletedDate and saves, then reactivates children using the old
    ''' deletion time minus one minute; for example 10:30 becomes 10:29. A failed open or save
    ''' throws ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length <> 0 Then
            Dim record As New PalletTemperature(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = record.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ' Read before DeletedDate is cleared, because after that the record only holds
            ' EmptyDateValue.
            Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
            record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            result = record.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' There are no child tables, so there is nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    Public Function PalletTemperatures() As IQueryable(Of PalletTemperature)
        Return PalletTemperatures(New PalletTemperature.FilterArguments())
    End Function

    ''' <summary>
    ''' Reads full rows using the OpenRecordSelect column list and turns each row into its own
    ''' PalletTemperature through OpenRecordByDataRow. The WHERE text is empty, and the filter
    ''' arguments go to Data.CreateCommand as given. The IQueryable wraps an in-memory array, so any
    ''' later LINQ runs in memory, not as SQL.
    ''' </summary>
    Private Function PalletTemperatures(ByVal filterArgs As IFilterArguments) As IQueryable(Of PalletTemperature)
        Dim records As New List(Of PalletTemperature)
        Dim datTable As DataTable
        Dim record As PalletTemperature
        Dim listSql As String = FieldNames.OpenRecordSelect
        Dim sqlWhere As String = String.Empty

        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, sqlWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each row As DataRow In datTable.Rows
            record = New PalletTemperature(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            records.Add(record)
        Next

        Return records.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PalletTemperature.FilterArguments())
    End Function

    ''' <summary>
    ''' Remote clients get the provider's table. Locally only an empty OptionalStringArgument is
    ''' accepted, and any other value throws SystemException. The WHERE comes from the filter
    ''' arguments, and rows are ordered by PalletId.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim listSql As String
        Dim listSqlOrderBy As String
        Dim listSqlWhere As String
        Dim sqlWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        listSql = LIST_SQL
                        listSqlOrderBy = LIST_SQL_ORDER_BY
                        listSqlWhere = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, sqlWhere, listSqlOrderBy, listSqlWhere)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PalletTemperature.FilterArguments())
    End Function

    ''' <summary>
    ''' Builds the ID and Pallet columns for a combo box. The LEFT OUTER JOIN keeps temperature rows
    ''' whose pallet row is missing, showing a null Pallet text. Rows are ordered by PalletNumber,
    ''' and the base overload runs the query.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim listSql As String
        Dim listSqlOrderBy As String
        Dim listSqlWhere As String
        Dim sqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSqlWhere = ""
                listSqlOrderBy = ""
                listSql = "SELECT  [dbo].[PalletTemperature].PalletTemperatureId As [ID], [dbo].[Pallet].PalletNumber AS [Pallet] FROM [dbo].[PalletTemperature]  LEFT OUTER JOIN [dbo].[Pallet] ON [dbo].[PalletTemperature].PalletId = [dbo].[Pallet].PalletId"
                listSqlOrderBy = " ORDER BY dbo.Pallet.PalletNumber ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, listSql, sqlWhere, listSqlOrderBy, listSqlWhere)
    End Function

    ''' <summary>
    ''' No unique fields are declared for this table, so the base mapping and the uniqueness test
    ''' both get an empty field list.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields As String() = New String() {}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter becomes a new FilterArguments, so the constructor's DeletedDate parameter
    ''' is included. The INNER JOINs drop any temperature row whose Pallet or TemperatureType row is
    ''' missing, unlike the combo list's LEFT JOIN, and the columns carry display-name aliases.
    ''' orderBySql is passed on unchanged, and it is empty when the one-argument overload is used.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New PalletTemperature.FilterArguments()
        End If

        Dim listSql As String
        Dim listSqlWhere As String
        Dim sqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSql = "SELECT [dbo].[PalletTemperature].PalletTemperatureId AS [ID], [dbo].[Pallet].PalletId, [dbo].[Pallet].PalletNumber AS [Pallet], [dbo].[TemperatureType].TemperatureTypeId, [dbo].[TemperatureType].Description AS [Temperature Type], [dbo].[PalletTemperature].TemperatureValues AS [Temperature Values], [dbo].[PalletTemperature].TemperatureDate AS [Temperature Date], [dbo].[PalletTemperature].DeletedDate AS [Deleted Date], [dbo].[PalletTemperature].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PalletTemperature]  INNER JOIN dbo.[Pallet] ON [dbo].[PalletTemperature].[PalletId] = dbo.[Pallet].[PalletId] INNER JOIN dbo.[TemperatureType] ON [dbo].[PalletTemperature].[TemperatureTypeId] = dbo.[TemperatureType].[TemperatureTypeId]"
                listSqlWhere = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, listSql, sqlWhere, orderBySql, listSqlWhere)
    End Function

    ''' <summary>
    ''' No named fetches exist locally, so every fetchName throws SystemException naming the type.
    ''' Only remote clients can get a DataSet, from the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally no method names are supported: every name sets errmsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same rule as the string overload: remote clients delegate, and locally every fetchName sets
    ''' errMsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, so no filter arguments reach Data.CreateCommand.
    ''' </summary>
    Public Function ListAsPalletTemperatures() As List(Of PalletTemperature)
        Return ListAsPalletTemperatures(Nothing)
    End Function

    ''' <summary>
    ''' Loads rows the same way as PalletTemperatures, but returns the List itself rather than an
    ''' in-memory IQueryable.
    ''' </summary>
    Private Function ListAsPalletTemperatures(ByVal filterArgs As IFilterArguments) As List(Of PalletTemperature)
        Dim records As New List(Of PalletTemperature)
        Dim datTable As DataTable
        Dim record As PalletTemperature
        Dim listSql As String = FieldNames.OpenRecordSelect
        Dim sqlWhere As String = String.Empty

        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, sqlWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each row As DataRow In datTable.Rows
            record = New PalletTemperature(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            records.Add(record)
        Next

        Return records
    End Function

    ''' <summary>
    ''' Pairs a PalletId filter with a DeletedDate &gt;= filter. The ByPalletId, ByTemperatureTypeId
    ''' and ByDeletedDate helpers that follow build the same kind of filter and differ only in which
    ''' list or count method runs it. For example, passing today keeps rows whose DeletedDate is
    ''' today or later.
    ''' </summary>
    Public Function PalletTemperaturesByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PalletTemperature)
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = deletedDate
        fArgs.PalletId = value
        Return PalletTemperatures(fArgs)
    End Function

    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = deletedDate
        fArgs.PalletId = value
        Return ListAsDataTable(fArgs)
    End Function

    Public Function ListAsPalletTemperaturesByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PalletTemperature)
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = deletedDate
        fArgs.PalletId = value
        Return ListAsPalletTemperatures(fArgs)
    End Function

    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = deletedDate
        fArgs.PalletId = value
        Return FetchListForComboControl(fArgs)
    End Function

    Public Function PalletTemperaturesByTemperatureTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PalletTemperature)
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = deletedDate
        fArgs.TemperatureTypeId = value
        Return PalletTemperatures(fArgs)
    End Function

    Public Function ListAsDataTableByTemperatureTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = deletedDate
        fArgs.TemperatureTypeId = value
        Return ListAsDataTable(fArgs)
    End Function

    Public Function ListAsPalletTemperaturesByTemperatureTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PalletTemperature)
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = deletedDate
        fArgs.TemperatureTypeId = value
        Return ListAsPalletTemperatures(fArgs)
    End Function

    Public Function FetchListForComboControlByTemperatureTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = deletedDate
        fArgs.TemperatureTypeId = value
        Return FetchListForComboControl(fArgs)
    End Function

    Public Function PalletTemperaturesByDeletedDate(ByVal value As Date) As IQueryable(Of PalletTemperature)
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = value
        Return PalletTemperatures(fArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = value
        Return ListAsDataTable(fArgs)
    End Function

    Public Function ListAsPalletTemperaturesByDeletedDate(ByVal value As Date) As List(Of PalletTemperature)
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = value
        Return ListAsPalletTemperatures(fArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(fArgs)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount using the same PalletId and DeletedDate &gt;= filter.
    ''' </summary>
    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = deletedDate
        fArgs.PalletId = value
        Return RecordCount(fArgs)
    End Function

    Public Function RecordCountByTemperatureTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = deletedDate
        fArgs.TemperatureTypeId = value
        Return RecordCount(fArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim fArgs As New PalletTemperature.FilterArguments()
        fArgs.DeletedDate(">=") = value
        Return RecordCount(fArgs)
    End Function

    ''' <summary>
    ''' The parameterless constructor passes nothing to the base class; the other three pass system
    ''' arguments, a transaction, or both.
    ''' </summary>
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
    ''' Calls the base set-up first and then sets the display name and UsesDeletedDate, so the base
    ''' set-up does not overwrite them.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Returns the same column list the list loaders use, so a loaded row has every field this
    ''' class reads.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter converts mDataRow through Data.DataRowToRecordData. The setter creates a row if
    ''' none exists, copies the values in, and rebuilds the state flags from them: OldId takes the
    ''' copied key, mbIsNew is True when that key is 0, and RecordIsDeleted follows DeletedDate.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' Set after the copy, so OldId is the incoming key. A dictionary with key 0 therefore
            ' becomes a new record that inserts on the next save.
            OldId = ID
            mbIsNew = (CInt(mDataRow("PalletTemperatureId")) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the row schema and the defaults that mark unset values: key 0, PalletId -1,
    ''' TemperatureTypeId and TemperatureValues 0, and EmptyDateValue for both dates, matching what
    ''' ValidateRecord treats as missing. CreatedDateTime has no default, so it stays DBNull unless
    ''' set and reads back as Date.MinValue.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        Dim column As DataColumn
        With mDataTable
            column = New DataColumn("PalletTemperatureId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn("PalletId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn("TemperatureTypeId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn("TemperatureValues", GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn("TemperatureDate", GetType(Date))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

    ''' <summary>
    ''' Typed filter builder. Each property setter stores one parameter against TABLE_NAME through
    ''' the base SetFilter, with an optional comparison operator that defaults to "=". Each getter
    ''' returns the stored value, or 0, Date.MinValue or Nothing when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every new filter starts with the base default DeletedDate parameter, so callers that
        ''' only set a key still get it unless they clear the parameters.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' Declared Overloads because the base class also has an Id; this one targets
        ''' PalletTemperatureId. For example, Id("&gt;") = 100 passes "&gt;" and 100 to SetFilter
        ''' for that column.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletTemperatureId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletTemperatureId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property TemperatureTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TemperatureTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "TemperatureTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property TemperatureValues(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TemperatureValues", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "TemperatureValues", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property TemperatureDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "TemperatureDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "TemperatureDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes the from and to dates to the base SetDateRange for TemperatureDate.
        ''' </summary>
        Public Sub TemperatureDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "TemperatureDate", fromDate, toDate)
        End Sub

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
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

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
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

        ''' <summary>
        ''' IsTimeStampCurrent uses this to match the exact row version together with the key.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Keeps the column names in one place; Id and PalletTemperatureId both name the identity
    ''' column. OpenRecordSelect and ToArray list the same eight columns in the same order.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PalletTemperatureId"   ' Fieldname of Identity column.
        Public Const PalletTemperatureId As String = "PalletTemperatureId"
        Public Const PalletId As String = "PalletId"
        Public Const TemperatureTypeId As String = "TemperatureTypeId"
        Public Const TemperatureValues As String = "TemperatureValues"
        Public Const TemperatureDate As String = "TemperatureDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  " & PalletTemperatureId & ", " & PalletId & ", " & TemperatureTypeId & ", " & TemperatureValues & ", " & TemperatureDate & ", " & DeletedDate & ", " & CreatedDateTime & ", " & ConcurTimeStamp & " FROM [dbo].[PalletTemperature]"

        Public Shared Function ToArray() As String()
            Return New String() {PalletTemperatureId, PalletId, TemperatureTypeId, TemperatureValues, TemperatureDate, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

''' <summary>
''' Lists the temperature types a bin should be measured for. They come from the temperature set of
''' the pallet type on the harvest event whose bin-card print job covers this bin's pallet number.
''' Rows are ordered by TemperatureType.SortOrder and hold no recorded readings.
''' </summary>
Public Function FetchPalletTemperatureDataForHarvestEvent(ByVal binNumber As String) As DataTable

    Dim listSql As String
    Dim listSqlWhere As String
    Dim listSqlOrderBy As String
    Dim retv As DataTable
    Dim fArgs As New FilterArguments()

    ' The packing code prefix is stripped before the number is parsed: with PackingCodeLength 3,
    ' "ABC00125" becomes "00125" and then 125. A bin number shorter than the prefix throws
    ' ArgumentOutOfRangeException, and a non-numeric remainder makes CInt throw.
    Dim packingCodeLength = Registry.AppReg(SysArgs).PackingCodeLength
    Dim palletNumber As Integer = CInt(binNumber.Remove(0, packingCodeLength))

    ' In the nested join, TemperatureSetToTemperatureType is joined to TemperatureType first, and
    ' the second ON then ties that pair to TemperatureSet. HarvestEvent links the pallet type to
    ' the product and to BinCardPrintJob.
    listSql = "SELECT TemperatureSetToTemperatureType.TemperatureSetToTemperatureTypeId, TemperatureSetToTemperatureType.TemperatureSetId, " & _
                "TemperatureSetToTemperatureType.TemperatureTypeId, TemperatureType.Initial, " & vbNewLine & _
                "                            TemperatureType.Description, TemperatureType.SortOrder, PalletType.PalletTypeDescription, Product.ProductDescription" & vbNewLine & _
            "                        FROM PalletType INNER JOIN" & vbNewLine & _
                "                            TemperatureSet ON PalletType.TemperatureSetId = TemperatureSet.TemperatureSetId INNER JOIN" & vbNewLine & _
                "                            TemperatureSetToTemperatureType INNER JOIN" & vbNewLine & _
                "                            TemperatureType ON TemperatureSetToTemperatureType.TemperatureTypeId = TemperatureType.TemperatureTypeId ON " & _
                "TemperatureSet.TemperatureSetId = TemperatureSetToTemperatureType.TemperatureSetId INNER JOIN" & vbNewLine & _
                "                            HarvestEvent ON PalletType.PalletTypeID = HarvestEvent.PalletTypeId INNER JOIN" & vbNewLine & _
                "                            Product ON HarvestEvent.ProductId = Product.ProductId INNER JOIN" & vbNewLine & _
                "                            BinCardPrintJob ON HarvestEvent.HarvestEventId = BinCardPrintJob.HarvestEventId"

    listSqlWhere = ""
    listSqlOrderBy = "  ORDER BY TemperatureType.SortOrder"

    ' The three DeletedDate > Now filters keep only sets, types and links whose deletion date is
    ' later than now. Each one carries its own extra name, so filters on columns that are all
    ' called DeletedDate stay apart.
    With fArgs
        ' Clear runs before any filter is added, and none of the filters added below touches a
        ' PalletTemperature column.
        .Clear()

        'Does the TemperatureSet exist.
        .FilterParameters.Add(New FilterParameter("[dbo].[TemperatureSet]", "DeletedDate", DbType.Date, Now,
                                                  ">", "TempSetDeletedDate"))

        'Does the TemperatureType exist.
        .FilterParameters.Add(New FilterParameter("[dbo].[TemperatureType]", "DeletedDate", DbType.Date, Now,
                                                  ">", "TempTypeDeletedDate"))

        'Does the TemperatureSetToTemperatureType exist.
        .FilterParameters.Add(New FilterParameter("[dbo].[TemperatureSetToTemperatureType]", "DeletedDate", DbType.Date, Now,
                                                  ">", "TempSetToTempTypeDeletedDate"))

        ' These two filters keep the print job whose StartPalletNumber to EndPalletNumber range
        ' includes the parsed number; for example, 125 matches a job running from 100 to 150.
        .FilterParameters.Add(New FilterParameter("[dbo].[BinCardPrintJob]", "StartPalletNumber", DbType.Int32,
                                                  palletNumber, "<="))
        .FilterParameters.Add(New FilterParameter("[dbo].[BinCardPrintJob]", "EndPalletNumber", DbType.Int32,
                                                  palletNumber, ">="))

    End With

    ' The WHERE text built from these parameters is passed to Data.CreateCommand with the fixed
    ' SQL and ORDER BY, and the query runs inside mDbTransaction.
    Dim sqlWhere As String = Data.CreateWhereFromArrayList(fArgs)

    Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, fArgs, listSql, sqlWhere, listSqlOrderBy, listSqlWhere)
        retv = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

    Return retv

End Function


''' <summary>
''' Stores one reading per row of temps for the pallet with this number. Each row's
''' TemperatureTypeId selects the existing reading for that pallet and type, or a new record is
''' created with those keys. A reading whose value differs from the row's Temp gets the new value
''' and today's date, and each record is then saved.
''' </summary>
Public Sub SetReceiptedBinUnitTemps(ByVal temps As DataTable, ByVal palletNumber As String)
    Dim receiptedPallet As New Pallet(mSysArgs)
    receiptedPallet.OpenRecordByPalletNumber(palletNumber)
    Dim receiptedPalletId As Integer = CInt(receiptedPallet.ID)

    For Each row As DataRow In temps.Rows
        ' Each reading is its own object, created with mSysArgs only and without this object's
        ' transaction argument.
        Dim palletTemp As New PalletTemperature(mSysArgs)
        Dim fArgs As New PalletTemperature.FilterArguments
        fArgs.PalletId = receiptedPalletId
        fArgs.TemperatureTypeId = row.NzInt("TemperatureTypeId")

        Dim result As IMethodResult = palletTemp.OpenRecordByFilterArguments(fArgs)
        ' Any failed open, not only a missing row, leads to AddNew with the pallet and type keys
        ' set.
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            palletTemp.AddNew()
            palletTemp.PalletId = receiptedPalletId
            palletTemp.TemperatureTypeId = row.NzInt("TemperatureTypeId")
        End If
        ' Only a changed value resets TemperatureDate. A new record holds 0, so any non-zero Temp
        ' sets both the value and today's date. An unchanged value keeps the old date, and
        ' SaveRecord's local path then returns Success without writing.
        If palletTemp.TemperatureValues <> row.NzDec("Temp") Then
            palletTemp.TemperatureValues = row.NzDec("Temp")
            palletTemp.TemperatureDate = Today
        End If
        palletTemp.SaveRecord()
    Next

End Sub

''' <summary>
''' Lists every temperature type in the temperature set of the given pallet's pallet type, ordered
''' by SortOrder, together with the pallet's recorded reading for each type. The LEFT OUTER JOIN on
''' both PalletId and TemperatureTypeId keeps types with no reading yet; their PalletTemperatureId,
''' TemperatureValues and TemperatureDate come back null.
''' </summary>
Public Function FetchPalletTemperatureData(ByVal palletNumber As String) As DataTable
    Dim retv As DataTable
    Dim fArgs As New FilterArguments()

    Dim listSql As String = "SELECT TemperatureSetToTemperatureType.TemperatureSetToTemperatureTypeId, TemperatureSetToTemperatureType.TemperatureSetId, " & _
                "TemperatureSetToTemperatureType.TemperatureTypeId, TemperatureType.Initial, " & _
                "TemperatureType.Description, TemperatureType.SortOrder, PalletTemperature.PalletTemperatureId, " & _
                "PalletTemperature.TemperatureValues, PalletTemperature.TemperatureDate, PalletType.PalletTypeDescription, " & _
                "Product.ProductDescription " & _
            "FROM Pallet INNER JOIN " & _
                "PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN " & _
                "TemperatureSet ON PalletType.TemperatureSetId = TemperatureSet.TemperatureSetId INNER JOIN " & _
                "TemperatureSetToTemperatureType INNER JOIN " & _
                "TemperatureType ON TemperatureSetToTemperatureType.TemperatureTypeId = TemperatureType.TemperatureTypeId ON " & _
                "TemperatureSet.TemperatureSetId = TemperatureSetToTemperatureType.TemperatureSetId INNER JOIN " & _
                "Product ON Pallet.ProductId = Product.ProductId LEFT OUTER JOIN " & _
                "PalletTemperature ON Pallet.PalletId = PalletTemperature.PalletId AND " & _
                "TemperatureType.TemperatureTypeId = PalletTemperature.TemperatureTypeId"

    Dim listSqlOrderBy As String = "  ORDER BY TemperatureType.SortOrder"
    Dim listSqlWhere = ""

    With fArgs
        .Clear()
        ' PalletNumber must equal the given string exactly. The three DeletedDate > Now filters
        ' then drop deleted sets, types and links, as in
        ' FetchPalletTemperatureDataForHarvestEvent.
        .FilterParameters.Add(New FilterParameter("[dbo].[Pallet]", "PalletNumber", DbType.String,
                                                  palletNumber, "="))

        'Does the TemperatureSet exist.
        .FilterParameters.Add(New FilterParameter("[dbo].[TemperatureSet]", "DeletedDate", DbType.Date, Now,
                                                  ">", "TempSetDeletedDate"))

        'Does the TemperatureType exist.
        .FilterParameters.Add(New FilterParameter("[dbo].[TemperatureType]", "DeletedDate", DbType.Date, Now,
                                                  ">", "TempTypeDeletedDate"))

        'Does the TemperatureSetToTemperatureType exist.
        .FilterParameters.Add(New FilterParameter("[dbo].[TemperatureSetToTemperatureType]", "DeletedDate",
                                                  DbType.Date, Now, ">", "TempSetToTempTypeDeletedDate"))

    End With

    Dim sqlWhere As String = Data.CreateWhereFromArrayList(fArgs)


    ' The built WHERE, the fixed SQL and the ORDER BY go to Data.CreateCommand, and the query runs
    ' inside mDbTransaction; Using disposes the command afterwards.
    Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, fArgs, listSql, sqlWhere, listSqlOrderBy,
                                                      listSqlWhere)
        retv = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

    Return retv

End Function

End Class
