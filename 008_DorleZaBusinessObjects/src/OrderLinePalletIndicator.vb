' Business object for one row of [dbo].[OrderLinePalletIndicator], a link row that pairs an
' OrderLineId with a PalletIndicatorId and carries a soft-delete DeletedDate, a CreatedDateTime
' and a ConcurTimeStamp row version. The current record lives in the inherited mDataRow: the typed
' properties read and write its columns, OpenRecord, AddNew, Clone and RecordData replace or reset
' it, and mDataTableInit declares the DataTable columns and their defaults. SaveRecord validates
' the record, checks the stored time stamp against the database, runs an INSERT or a
' time-stamp-guarded UPDATE, and then writes the new identity and time stamp back into the row.
' For the client types named in each method, the save, delete, list and generic operations are
' handed to mSysArgs.DalvaVanProvider instead of running SQL here. The nested FilterArguments
' builds the filters used by most lookups, counts, lists and deletes, and FieldNames holds the
' column names and the select used to open records.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports DorleZa.DapperObjects
Imports System.Reflection
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract()>
Public Class OrderLinePalletIndicator
    Inherits BaseBusinessClass

    ' For business logic/validation information see following help links
    ' ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_vstechart/html/a878c69e-136d-406b-b19d-05c8fe73089d.htm
    ' ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_vstechart/html/9f3cc201-183a-4665-ad0a-99ea108510ea.htm
    ' ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_vstechart/html/f95b403c-d867-4487-b74b-d7000e122d93.htm

    Public Const DISPLAY_FIELDNAME As String = "OrderLineId"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which the open and delete error messages
    ''' quote.
    ''' </summary>
    Public Const ClassNameToText As String = "Order Line Pallet Indicator"
    ''' <summary>
    ''' Used as the table key for the filters and property attributes, while the SQL strings below
    ''' spell the table name out literally, so both must be kept in step.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[OrderLinePalletIndicator]"

    ''' <summary>
    ''' Cached related records behind the OrderLine and PalletIndicator properties; each is created
    ''' on first read and reopened whenever the stored foreign key no longer matches its ID.
    ''' </summary>
    Private _orderLine As OrderLine
    Private _palletIndicator As PalletIndicator

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase under the ConcurTimeStamp key when the database row no
    ''' longer carries the time stamp that was loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "Fetch Fields"

#Region "List SQL Constants"

    ''' <summary>
    ''' Plain list query for ListAsDataTable: only the key and OrderLineId, the latter aliased
    ''' "Order Line"; the WHERE clause and LIST_SQL_ORDER_BY are passed to CreateCommand alongside
    ''' it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OrderLinePalletIndicatorId, OrderLineId As [Order Line] FROM [dbo].[OrderLinePalletIndicator]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OrderLineId"
#End Region

#End Region

#Region " Overrides "

    ''' <summary>
    ''' Lets base-class code build a filter of this table's own type, which comes with the default
    ''' DeletedDate parameter that its constructor registers.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New OrderLinePalletIndicator.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property to the column that a filter expression may use: ID becomes the key column,
    ''' the five record columns map to themselves, and any other member, for example OrderLine or
    ''' RecordData, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                GetPropertysFieldName = "OrderLinePalletIndicatorId"
            Case DISPLAY_FIELDNAME
                GetPropertysFieldName = DISPLAY_FIELDNAME
            Case "PalletIndicatorId"
                GetPropertysFieldName = "PalletIndicatorId"
            Case "DeletedDate"
                GetPropertysFieldName = "DeletedDate"
            Case "CreatedDateTime"
                GetPropertysFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                GetPropertysFieldName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ToString = UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is still empty when the separator check runs, so no ", " is added and
            ' the text is only OrderLineId, for example "42", or "-1" while the column still holds
            ' the default from mDataTableInit.
            Dim sValue As New StringBuilder()

            If sValue.Length > 0 Then sValue.Append(", ")
            sValue.Append(Me.OrderLineId.ToString)

            Return sValue.ToString
        End Get
    End Property

    ''' <summary>
    ''' Overridable FindMember allows the business object for this table design to decide how the table should be found, allowing users to press Ctrl+Enter in grid view mode.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Descendants of this class such as OrderLinePalletIndicator can override to set their FindMember </remarks>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

#End Region


#Region " Table Defaults "

#Region " Table & Field Names " 'Read-only properties

    ''' <summary>
    ''' The key column serves as both primary key and value member, while DisplayMember points at
    ''' the OrderLineId column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "OrderLinePalletIndicatorId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "OrderLinePalletIndicatorId"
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

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
      End Get
    End Property

#End Region

#End Region

#Region " Record Properties "

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value that OpenRecord rejects and that RecordData
            ' treats as a new record.
            Dim iReturnValue As Object
            If IsDBNull(mDataRow("OrderLinePalletIndicatorId")) Then
                iReturnValue = 0
            Else
                iReturnValue = mDataRow("OrderLinePalletIndicatorId")
            End If
            Return iReturnValue
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull; any other value is written as given,
            ' without conversion.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("OrderLinePalletIndicatorId") = DBNull.Value
            Else
                mDataRow("OrderLinePalletIndicatorId") = Value
            End If
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "OrderLineId"), _
     DisplayName("Order Line"), _
     Required(ErrorMessage:="Order Line is required"), _
     UIHint("DDLOrderLines"), _
     RadListFilter(True)> _
     Public Property OrderLineId() As Integer
        Get
            ' CType throws on DBNull, so the column must hold a number; mDataTableInit gives it a
            ' default of -1, which the OrderLine property treats as no linked record.
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the related order line into _orderLine and keeps it in step with OrderLineId on
    ''' every read, sharing this object's system arguments and transaction.
    ''' </summary>
    Public ReadOnly Property OrderLine() As OrderLine
        Get
            If _orderLine Is Nothing Then
                _orderLine = New OrderLine(mSysArgs, mDbTransaction)
                _orderLine.AddNew()  ' Set as a New blank record, in case OrderLine property is used as destination to copy values to
            End If
            With _orderLine
                ' For example, with OrderLineId 7 and cached ID 7 the cached object is returned
                ' untouched; after OrderLineId changes to 9 the same object is reloaded through
                ' OpenRecord(9); -1 resets it to a blank new record instead of querying.
                If CInt(.ID) <> Me.OrderLineId Then
                    If Me.OrderLineId = CType(-1, Integer) Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(Me.OrderLineId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing, so the next read builds and
                            ' opens a new object rather than reusing this one.
                            _orderLine = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderLine
        End Get
    End Property


     <RadPropertyKey(TABLE_NAME, "PalletIndicatorId"), _
     DisplayName("Pallet Indicator"), _
     Required(ErrorMessage:="Pallet Indicator is required"), _
     UIHint("DDLPalletIndicators"), _
     RadListFilter(True)> _
     Public Property PalletIndicatorId() As Integer
        Get
            ' As with OrderLineId, CType throws on DBNull and the column default is -1, the value
            ' the PalletIndicator property treats as no linked record.
            Return CType(mDataRow("PalletIndicatorId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("PalletIndicatorId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy load and resync as OrderLine, keyed on PalletIndicatorId and cached in
    ''' _palletIndicator.
    ''' </summary>
    Public ReadOnly Property PalletIndicator() As PalletIndicator
        Get
            If _palletIndicator Is Nothing Then
                _palletIndicator = New PalletIndicator(mSysArgs, mDbTransaction)
                _palletIndicator.AddNew()  ' Set as a New blank record, in case PalletIndicator property is used as destination to copy values to
            End If
            With _palletIndicator
                If CInt(.ID) <> Me.PalletIndicatorId Then
                    If Me.PalletIndicatorId = CType(-1, Integer) Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(Me.PalletIndicatorId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _palletIndicator = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletIndicator
        End Get
    End Property

    <DisplayName("Deleted Date"), _
     RadPropertyKey("[dbo].[OrderLinePalletIndicator]", "DeletedDate"), _
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal value As Date)
            ' New Date is Date.MinValue; it is normalised to EmptyDateValue before the comparison,
            ' so both an unset Date and EmptyDateValue leave RecordIsDeleted False and any other
            ' date sets it True.
            If value = New Date Then value = Constants.EmptyDateValue
            RecordIsDeleted() = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time"), _
     RadPropertyKey("[dbo].[OrderLinePalletIndicator]", "CreatedDateTime"), _
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
      Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull reads as New DateTime. AddNew stamps the local Now, but CreateInsertDbCommand
            ' neither sends this column nor reads it back, so after an insert the row still holds
            ' that local value.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return New DateTime
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp"), _
     RadPropertyKey("[dbo].[OrderLinePalletIndicator]", "ConcurTimeStamp"), _
     UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Row version for optimistic concurrency: IsTimeStampCurrent compares it, the UPDATE's
            ' WHERE clause requires it, and both save commands read the new value back into it. It
            ' reads as Nothing while the column is DBNull.
            If Convert.IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Starts a fresh record: marks it new, zeroes OldId so there is no update target, clears the
    ''' deleted flag and replaces mDataRow. The cached OrderLine and PalletIndicator are not reset
    ''' here; their ID check reconciles them on the next read.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ' Local clock time, not the server date that DeleteRecord compares against.
        mDataRow("CreatedDateTime") = Now

        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current field values but zeroes the key and OldId and marks the record new, so the
    ''' next SaveRecord inserts a copy with a new identity. The copied ConcurTimeStamp is not sent,
    ''' because on insert that parameter is output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("OrderLinePalletIndicatorId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no key and answers False without a query; any other value goes through
        ' CInt, so a non-numeric value throws.
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New OrderLinePalletIndicator.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Id is the default property, so this could also be written as filterArgs("=") =
            ' value; the filter matches on the key column.
            .Id("=") = CInt(value)
            Return Me.RecordExists(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' A throwaway instance supplies a new row from its own mDataTable as the template, and the
    ''' base method receives it with the column list from FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim databaseDataRowName As DataRow = (New OrderLinePalletIndicator(mSysArgs, mDbTransaction)).mDataTable.NewRow

        MyBase.InitDataRow(dataRow, databaseDataRowName, OrderLinePalletIndicator.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return OrderLinePalletIndicator.FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CType turns both Nothing and 0 into 0, so either returns OutOfRange without a query, for
        ' example OpenRecord(0); a non-numeric value throws InvalidCastException here.
        If CType(value, Integer) = Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OutOfRange, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New OrderLinePalletIndicator.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            ' The filter also carries the default DeletedDate parameter that the FilterArguments
            ' constructor registers.
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#Region " SaveRecord "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Order of a local save: route remote clients away, validate, check the time stamp, skip when
    ''' nothing changed, run the SQL, then copy the identity and time stamp back, audit, accept the
    ''' row changes and broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim mr As IMethodResult = New MethodResult
        Dim eAction As IObjectEvents.zalbeRexAction
        ' The action is fixed before the save because mbIsNew is cleared only after success, and
        ' both the audit and the broadcast need the original insert or update choice.
        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.Insert
        Else
            eAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' For remoting-server and data-services clients the save is handed to DalvaVanProvider.
        ' Local validation, the concurrency check and the SQL below do not run in this process.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServerRemotingServer, ISystemArguments.ClientTypeIndex.ProvidesDalvaVanServices
                With New MethodResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        ' On the remote path the broadcast uses Me.ID as it stands after the
                        ' provider call.
                        If broadCastEvents Then Me.Broadcast(eAction, Me.ID)
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failed
                    End If
                    Return .Clone
                End With
        End Select

        ' Reset up front so that only a save matching zero rows leaves it True.
        Me.ReOpenRequired = False

        ' Is a new record, or Updating record, first check record is still valid before attempting to Update
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord

        ' Ensure the time stamp is current before updating record 
        ValidateRecordUsingDatabase(errors)

        ' Field errors and the time-stamp error are returned together, and any error stops the
        ' save before SQL runs.
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' An unchanged record must still pass validation and the time-stamp check, but then
        ' returns Successful without SQL, audit or broadcast.
        If Me.HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Try
            Dim dbCommand As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero rows means the UPDATE's WHERE found no row with OldId and the loaded time
            ' stamp, because it was deleted or changed since loading; ReOpenRequired marks the
            ' loaded copy as stale and the result is NoCurrentRecord.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.NoCurrentRecord)
            End If
            If mbIsNew Then
                ' The insert's second statement puts SCOPE_IDENTITY() into the ReturnId output
                ' parameter, which becomes the new key.
                mDataRow("OrderLinePalletIndicatorId") = CType(mDb.GetParameterValue(dbCommand, "ReturnId"), Integer)
            End If
            ' The constant is never empty, so the refreshed time stamp is always copied in, and
            ' the next update's WHERE matches the row as it now is.
            If OrderLinePalletIndicator.FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(OrderLinePalletIndicator.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
            Me.SaveRecordAudit(eAction)
            mDataRow.AcceptChanges()  ' Mark Data Row as containing no changes (it's a new record, or changes have been saved)
            If broadCastEvents Then
                Me.Broadcast(eAction, Me.ID)
            End If
            ' OldId is set only after success because the next UPDATE finds its row through
            ' @WhereId, which is OldId.
            OldId = Me.ID
            mbIsNew = False
            mr.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            ' Any exception becomes a failed result; mbIsNew and OldId are left as they were, so a
            ' retry repeats the same insert or update.
            mr = New MethodResult("Error Saving Order Line Pallet Indicator", ex)
        End Try

        SaveRecord = mr
    End Function

    ''' <summary>
    ''' Makes the link rows for one order line match a checked list: each checked pallet indicator
    ''' gets a row if none exists, and each unchecked one that exists is deleted. For example,
    ''' parentId 5 with checked {2, 3} and unchecked {4} ensures rows (5,2) and (5,3) and removes
    ''' (5,4). datObject is not used here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, _
                                                  parentObjectTypeName As [String], _
                                                  parentId As Object, _
                                                  checkedValues As Object(), _
                                                  unCheckedValues As Object(), _
                                                  optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServerRemotingServer, ISystemArguments.ClientTypeIndex.ProvidesDalvaVanServices
                With New MethodResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, _
                                                                    parentObjectTypeName, _
                                                                    parentId, _
                                                                    checkedValues, _
                                                                    unCheckedValues, _
                                                                    optionalArgument, _
                                                                    .ErrorMessage) Then
                        .Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                    End If
                    Return .Clone
                End With
        End Select

        ' parentId is treated as an OrderLineId and converted with CInt, so a non-numeric value
        ' throws before any row is touched.
        Dim iParentId As Integer = CInt(parentId)
        Dim filterArg As New OrderLinePalletIndicator.FilterArguments

        With filterArg
            For iIndex As Integer = 0 To checkedValues.Length - 1
                Dim iRecId As Integer = CInt(checkedValues(iIndex))

                .ClearFilterParameters()
                .OrderLineId("=") = iParentId
                .PalletIndicatorId("=") = iRecId
                ' The existence check makes repeats harmless: a value listed twice, or already
                ' stored, is not inserted again.
                If Me.RecordExists(filterArg) = False Then
                    'Add the item to the list since it doesn't exist
                    Me.AddNew()
                    Me.OrderLineId = iParentId
                    Me.PalletIndicatorId = iRecId
                    ' Each insert is saved without broadcasting; the first failure returns at once
                    ' and leaves the rows already saved in place.
                    Dim mrLine As IMethodResult = Me.SaveRecord(False)
                    If mrLine.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return mrLine
                    End If
                End If

            Next

            For iIndex As Integer = 0 To unCheckedValues.Length - 1
                Dim iRecId As Integer = CInt(unCheckedValues(iIndex))
                'Ensure the record is removed from the list
                .ClearFilterParameters()
                .OrderLineId("=") = iParentId
                .PalletIndicatorId("=") = iRecId
                If Me.RecordExists(filterArg) Then
                    ' EnforceDelete is set on this instance and stays set after the loop, so it
                    ' also applies to later deletes made through this object.
                    Me.EnforceDelete = True
                    ' Deleted by filter on the (order line, pallet indicator) pair, without
                    ' broadcasting and ignoring warnings.
                    Dim mrLine As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArg, False, True)

                    If mrLine.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return mrLine
                    End If
                End If

            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Returns a DbCommand object ready for database saving (create ADO.Net SqlStringCommand and the supply Parameter information)
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="bIsInsert"></param>
    ''' <returns></returns>
    ''' <remarks>Used so that cached Saves (Executing a batch of commands all together) can be used</remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                                  ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The insert-or-update choice follows mbIsNew, while the parameter directions follow
        ' bIsInsert; SaveRecord passes mbIsNew for both, so the two agree there.
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        SaveRecordDbCommandCreate = myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim mySQL As New System.Text.StringBuilder
        ' Only OrderLineId, PalletIndicatorId and DeletedDate are sent; the identity key,
        ' CreatedDateTime and ConcurTimeStamp are left to the database.
        mySQL.Append("INSERT INTO [dbo].[OrderLinePalletIndicator](")
        mySQL.Append(DISPLAY_FIELDNAME)
        mySQL.Append(", PalletIndicatorId")
        mySQL.Append(", DeletedDate")
        mySQL.Append(") VALUES(")
        mySQL.Append(" @OrderLineId")
        mySQL.Append(", @PalletIndicatorId")
        mySQL.Append(", @DeletedDate")

        ' Reads the new identity and time stamp back into the output parameters; SCOPE_IDENTITY()
        ' is limited to the current scope, so identities created by triggers do not get in.
        mySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderLinePalletIndicator] WHERE OrderLinePalletIndicatorId= SCOPE_IDENTITY()")

        CreateInsertDbCommand = myDb.GetSqlStringCommand(mySQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim mySQL As New StringBuilder
        mySQL.Append("UPDATE [dbo].[OrderLinePalletIndicator] SET ")
        ' The SET clause comes from the base class's SaveRecordUpdateSQLGet.
        mySQL.Append(Me.SaveRecordUpdateSQLGet())

        ' Ties the update to the key that was loaded and to the loaded time stamp, so a row
        ' changed by someone else matches nothing and SaveRecord reports NoCurrentRecord.
        mySQL.Append(" WHERE OrderLinePalletIndicatorId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderLinePalletIndicator] WHERE OrderLinePalletIndicatorId=@WhereId")

        CreateUpdateDbCommand = myDb.GetSqlStringCommand(mySQL.ToString)
        ' WhereId comes from OldId, not ID; for a record opened with key 12, OldId is 12, and the
        ' update still targets row 12 even if ID has been changed in the row.
        myDb.AddInParameter(CreateUpdateDbCommand, "WhereId", DbType.Int32, Me.OldId)
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                                                   myDbCommand As System.Data.Common.DbCommand, _
                                                                   bIsInsert As Boolean)

        ' These names match the @OrderLineId, @PalletIndicatorId and @DeletedDate placeholders
        ' used by the INSERT and, presumably, by the SET clause.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, Me.OrderLineId)
        myDb.AddInParameter(myDbCommand, "PalletIndicatorId", System.Data.DbType.Int32, Me.PalletIndicatorId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate)
        ' Added through a cast to SqlCommand, so the command must be a SqlCommand; on insert it is
        ' output-only, and on update it carries the loaded time stamp in and the new one out.
        Dim myParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert = True Then
            myParam.Direction = ParameterDirection.Output
        Else
            myParam.Direction = ParameterDirection.InputOutput
            myParam.Value = Me.ConcurTimeStamp()
        End If
        ' Filled by both commands: with SCOPE_IDENTITY() after an insert and with @WhereId after
        ' an update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

#End Region

    ''' <summary>
    ''' Only the value 0 is rejected for either foreign key, and both errors can be returned
    ''' together, for example OrderLineId 0 and PalletIndicatorId 0 give two entries.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim Errors As New List(Of IValidateRecordResult)

        If Me.OrderLineId = 0 Then Errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Order Line must be specified."))

        If Me.PalletIndicatorId = 0 Then Errors.Add(New ValidateRecordResult("PalletIndicatorId", "Pallet Indicator must be specified."))


        Return Errors
    End Function

    ''' <summary>
    ''' Runs after ValidateRecord in SaveRecord and appends to the same list; descendants can
    ''' override it to add more database checks.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The FieldNames constant is never empty, so the database comparison always runs here.
        If OrderLinePalletIndicator.FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New OrderLinePalletIndicator.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Compares against OldId, the key as loaded, together with the current
            ' ConcurTimeStamp; the base overload performs the lookup.
            .Id("=") = CType(OldId, Integer)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            Return Me.IsTimeStampCurrent(filterArgs)
        End With
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) is True for a boxed Integer zero, so DeleteRecord(0) returns OutOfRange before
        ' anything is opened or routed.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OutOfRange, "Unable to delete " & ClassNameAsWords & " & record where OrderLinePalletIndicatorId has not been specified.")
        End If

        ' Remote client types hand the whole delete, including EnforceDelete, to DalvaVanProvider;
        ' nothing below runs in this process.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServerRemotingServer, ISystemArguments.ClientTypeIndex.ProvidesDalvaVanServices
                With New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failed
                    End If
                    Return .Clone
                End With
        End Select

        Try
            ' Opens the target through this instance, so after the call this object holds the
            ' record being deleted.
            Dim mr As IMethodResult = Me.OpenRecord(value)
            ' A record that opens and whose DeletedDate is earlier than the server date is
            ' reported deleted without running any SQL, unless EnforceDelete is set.
            If mr.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr

            ' The check always passes ignoreWarnings as True, whatever the caller gave.
            mr = Me.DeleteRecordOK(value, True)
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr

            ' DeleteChildren returns Successful here, so this step never stops the delete.
            mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr

            Dim filterArgs As New OrderLinePalletIndicator.FilterArguments

            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                ' CreateDeleteDbCommand builds the statement from the key filter, and Using
                ' disposes the command after it runs.
                Using deleteCommand As Global.System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                End Using
            End With
            ' The flag, the audit and the broadcast happen only after the statement has run
            ' without an exception.
            Me.RecordIsDeleted() = True
            Me.DeleteRecordAudit()
            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' A SqlException with this Number is reported through
            ' CreateForeignKeyConstraintErrorMessage. Every other exception gets the generic
            ' message. Failures are returned, not thrown.
            If TypeOf ex Is System.Data.SqlClient.SqlException Then
                Dim SQLEx As System.Data.SqlClient.SqlException = CType(ex, System.Data.SqlClient.SqlException)
                If SQLEx.Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Order Line Pallet Indicator' Record: " & ex.Message, ex)
        End Try
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as OutOfRange; the local checks below either return this object unchanged or
        ' replace it with Successful.
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.OutOfRange)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServerRemotingServer, ISystemArguments.ClientTypeIndex.ProvidesDalvaVanServices
                ' The provider fills the error and warning messages; its boolean alone decides
                ' Successful or OutOfRange.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.OutOfRange
                End If
                Return mr
        End Select

        Dim sRecordText As String = Me.ClassNameAsWords
        ' The error message is checked first, then ignoreWarnings, then the warning message; with
        ' neither message set, the result becomes Successful.
        If Len(mr.ErrorMessage) > 0 Then
            Return mr
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(mr.WarningMessage) > 0 Then
            Return mr
        Else
            mr.Result = IMethodResult.MethodResultStatus.Successful
            Return mr
        End If
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The work goes to the base overload together with a fresh instance built from mSysArgs
        ' only.
        Return DeleteRecordsByIds(New OrderLinePalletIndicator(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter holds only the default DeletedDate parameter from the FilterArguments
        ' constructor; events are not broadcast and warnings are not ignored.
        Dim filterArgs As New OrderLinePalletIndicator.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This table has no child records to remove, so the method returns Successful.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Order Line Pallet Indicator", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As OrderLinePalletIndicator.FilterArguments
        Dim filterArgs As New OrderLinePalletIndicator.FilterArguments
        ' ClearFilterParameters is called on the new filter only when EnforceDelete is set;
        ' otherwise the default DeletedDate parameter from the constructor stays in place for the
        ' delete.
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' For example, DeleteRecordsByOrderLineId(5, False, False) deletes the rows matching
    ''' OrderLineId = 5, plus the default DeletedDate parameter unless EnforceDelete is set.
    ''' </summary>
    Public Function DeleteRecordsByOrderLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderLinePalletIndicator.FilterArguments = GetDeleteFilterArguments()
        filterArgs.OrderLineId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPalletIndicatorId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderLinePalletIndicator.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletIndicatorId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The constant is never empty, so reactivation always goes ahead.
        If OrderLinePalletIndicator.FieldNames.DeletedDate.Length = 0 Then Exit Sub

        ' Reopen the deleted record, clear its deleted date and save it
        Dim bo As New OrderLinePalletIndicator(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = bo.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(mr.ErrorMessage)
        ' The cut-off is one minute before the deletion, for example 10:29 for a record deleted at
        ' 10:30, and it is captured before DeletedDate is cleared.
        Dim originalDeletedDate As DateTime = bo.DeletedDate.AddMinutes(-1)
        bo.DeletedDate = Constants.EmptyDateValue
        mr = bo.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(mr.ErrorMessage)

        ' ReActivateChildRecords is empty for this table, so only this record is reactivated.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#Region " LIST and FETCH methods "

    ''' <summary>
    ''' Loads every matching row into its own object; AsQueryable over the array means any LINQ
    ''' applied afterwards runs in memory, not in SQL.
    ''' </summary>
    Public Function OrderLinePalletIndicators() As IQueryable(Of OrderLinePalletIndicator)
        Return OrderLinePalletIndicators(New OrderLinePalletIndicator.FilterArguments)
    End Function

    Private Function OrderLinePalletIndicators(ByVal filterArgs As IFilterArguments) As IQueryable(Of OrderLinePalletIndicator)
        Dim objList As New List(Of OrderLinePalletIndicator)
        Dim dt As DataTable
        Dim sSelect As String = OrderLinePalletIndicator.FieldNames.OpenRecordSelect
        Dim sWhere As String = String.Empty

        ' sWhere starts empty and the filter travels separately, so the WHERE clause is left to
        ' CreateCommand.
        Using dbcmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, dbcmd)
        End Using
        For Each dr As DataRow In dt.Rows
            ' Each row gets a new instance that shares this object's system arguments and
            ' transaction.
            Dim obj As New OrderLinePalletIndicator(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            objList.Add(obj)
        Next
        Return objList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New OrderLinePalletIndicator.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            ' Here ClientServer and ProvidesDalvaVanServices are routed to the provider. This is a
            ' different set from SaveRecord and DeleteRecord, which route
            ' ClientServerRemotingServer.
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.ProvidesDalvaVanServices
                ' The local path below builds SQL only for client types other than these two.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sSelect As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        ' Only an empty OptionalStringArgument is handled; any other value throws
        ' NotImplementedException.
        Select Case filterArgs.OptionalStringArgument
            Case Is = ""
                sSelect = LIST_SQL
                sOrderBy = LIST_SQL_ORDER_BY
                sGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)

        Using dbcmd As Global.System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, dbcmd)
        End Using
    End Function

#Region " FetchList For Combo Control "

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New OrderLinePalletIndicator.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSelect As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case Is = ""
                sGroupBy = ""
                sOrderBy = ""
                ' LEFT OUTER JOIN keeps link rows whose order line is missing, and they show a
                ' null "Order Line"; the rows are sorted by the order line's LineNumber.
                sSelect = "SELECT  [dbo].[OrderLinePalletIndicator].OrderLinePalletIndicatorId As [ID], [dbo].[OrderLine].LineNumber AS [Order Line] " & _
                          "FROM [dbo].[OrderLinePalletIndicator] " & _
                           " LEFT OUTER JOIN [dbo].[OrderLine] ON [dbo].[OrderLinePalletIndicator].OrderLineId = [dbo].[OrderLine].OrderLineID"
                sOrderBy = " ORDER BY dbo.OrderLine.LineNumber ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
    End Function

    ''' <summary>
    ''' Checks uniqueness only within the given DataTable, against the field names the base class
    ''' maps, not against the database.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim allFieldNames() As String = {}
        allFieldNames = MyBase.GetMappedFieldNames(allFieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, allFieldNames)
    End Function

#End Region

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBy As String = String.Empty
        Return FetchList(filterArgs, sOrderBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' Nothing is replaced by a new filter, which brings the default DeletedDate parameter with
        ' it.
        If filterArgs Is Nothing Then filterArgs = New OrderLinePalletIndicator.FilterArguments
        Dim sSelect As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case Is = ""
                ' The INNER JOINs drop any link row whose order line or pallet indicator has no
                ' matching row; the order comes from orderBySql, which the one-argument overload
                ' passes as empty.
                sSelect = "SELECT [dbo].[OrderLinePalletIndicator].OrderLinePalletIndicatorId AS [ID], dbo.OrderLine.OrderLineID, dbo.OrderLine.LineNumber AS [Order Line], dbo.PalletIndicator.PalletIndicatorId, dbo.PalletIndicator.PalletIndicatorDescription AS [Pallet Indicator], [dbo].[OrderLinePalletIndicator].DeletedDate AS [Deleted Date], [dbo].[OrderLinePalletIndicator].ConcurTimeStamp AS [Concur Time Stamp] " & _
                          "FROM [dbo].[OrderLinePalletIndicator]  " & _
                          "INNER JOIN dbo.OrderLine ON [dbo].[OrderLinePalletIndicator].[OrderLineId] = dbo.OrderLine.[OrderLineID] " & _
                          "INNER JOIN dbo.PalletIndicator ON [dbo].[OrderLinePalletIndicator].[PalletIndicatorId] = dbo.PalletIndicator.[PalletIndicatorId]"
                sGroupBy = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchList(filterArgs, sSelect, sWhere, orderBySql, sGroupBy)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.ProvidesDalvaVanServices
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        ' No fetch names are defined for this table, so the local path throws for every fetchName.
        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

#End Region

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.ProvidesDalvaVanServices
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errMsg)
        End Select

        ' No operation names are defined locally, so every call returns False with errMsg naming
        ' the method and the type.
        Select Case methodName
            Case Else
                errMsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.ProvidesDalvaVanServices
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        ' Same as the string overload: every local call returns False with a message.
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

#Region "LIST and FETCH methods (as OrderLinePalletIndicators)"

#Region "No Filter"

    Public Function ListAsOrderLinePalletIndicators() As List(Of OrderLinePalletIndicator)
        ' Passes Nothing as the filter, so the default DeletedDate parameter from the
        ' FilterArguments constructor is not applied here.
        Return ListAsOrderLinePalletIndicators(Nothing)
    End Function

#End Region

    Private Function ListAsOrderLinePalletIndicators(ByVal filterArgs As IFilterArguments) As List(Of OrderLinePalletIndicator)
        ListAsOrderLinePalletIndicators = New List(Of OrderLinePalletIndicator)

        Dim dt As DataTable
        Dim sSelect As String = OrderLinePalletIndicator.FieldNames.OpenRecordSelect
        Dim sWhere As String = String.Empty

        Using dbcmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, dbcmd)
        End Using

        For Each dr As DataRow In dt.Rows
            Dim iRecord As New OrderLinePalletIndicator(mSysArgs, mDbTransaction)
            iRecord.OpenRecordByDataRow(dr)
            ListAsOrderLinePalletIndicators.Add(iRecord)
        Next
    End Function

#Region "With DisplayFields Filter"

    Public Function ListAsOrderLinePalletIndicatorsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of OrderLinePalletIndicator)
        ListAsOrderLinePalletIndicatorsWithProperties = New List(Of OrderLinePalletIndicator)

        ' The base method returns an Object, and it is cast to DataTable here; each row is then
        ' opened into its own instance.
        Dim dtOrderLinePalletIndicator As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each dr As DataRow In dtOrderLinePalletIndicator.Rows
            Dim iRecord As New OrderLinePalletIndicator(mSysArgs, mDbTransaction)
            iRecord.OpenRecordByDataRow(dr)
            ListAsOrderLinePalletIndicatorsWithProperties.Add(iRecord)
        Next
    End Function

#End Region

#End Region

    ''' <summary>
    ''' For example, value 5 with date d filters on OrderLineId = 5 and DeletedDate &gt;= d,
    ''' alongside the default DeletedDate parameter from the constructor; the sibling ByOrderLineId,
    ''' ByPalletIndicatorId and ByDeletedDate methods build the same filter and differ only in what
    ''' they return.
    ''' </summary>
    Public Overloads Function OrderLinePalletIndicatorsByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of OrderLinePalletIndicator)
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = deletedDate
            .OrderLineId("=") = value
            Return OrderLinePalletIndicators(dfa)
        End With
    End Function

    Public Overloads Function ListAsDataTableByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = deletedDate
            .OrderLineId("=") = value
            Return ListAsDataTable(dfa)
        End With
    End Function

    Public Overloads Function ListAsOrderLinePalletIndicatorsByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of OrderLinePalletIndicator)
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = deletedDate
            .OrderLineId("=") = value
            Return ListAsOrderLinePalletIndicators(dfa)
        End With
    End Function

    Public Overloads Function FetchListForComboControlByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = deletedDate
            .OrderLineId("=") = value
            Return FetchListForComboControl(dfa)
        End With
    End Function

    Public Overloads Function OrderLinePalletIndicatorsByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of OrderLinePalletIndicator)
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = deletedDate
            .PalletIndicatorId("=") = value
            Return OrderLinePalletIndicators(dfa)
        End With
    End Function

    Public Overloads Function ListAsDataTableByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = deletedDate
            .PalletIndicatorId("=") = value
            Return ListAsDataTable(dfa)
        End With
    End Function

    Public Overloads Function ListAsOrderLinePalletIndicatorsByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of OrderLinePalletIndicator)
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = deletedDate
            .PalletIndicatorId("=") = value
            Return ListAsOrderLinePalletIndicators(dfa)
        End With
    End Function

    Public Overloads Function FetchListForComboControlByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = deletedDate
            .PalletIndicatorId("=") = value
            Return FetchListForComboControl(dfa)
        End With
    End Function

    ''' <summary>
    ''' Filters only on DeletedDate &gt;= value, with no foreign key condition.
    ''' </summary>
    Public Overloads Function OrderLinePalletIndicatorsByDeletedDate(ByVal value As Date) As IQueryable(Of OrderLinePalletIndicator)
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = value
            Return OrderLinePalletIndicators(dfa)
        End With
    End Function

    Public Overloads Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = value
            Return ListAsDataTable(dfa)
        End With
    End Function

    Public Overloads Function ListAsOrderLinePalletIndicatorsByDeletedDate(ByVal value As Date) As List(Of OrderLinePalletIndicator)
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = value
            Return ListAsOrderLinePalletIndicators(dfa)
        End With
    End Function

    Public Overloads Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = value
            Return FetchListForComboControl(dfa)
        End With
    End Function

    ''' <summary>
    ''' Counts with the same filter as the list methods above, through the base RecordCount.
    ''' </summary>
    Public Overloads Function RecordCountByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = deletedDate
            .OrderLineId("=") = value
            Return RecordCount(dfa)
        End With
    End Function

    Public Overloads Function RecordCountByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = deletedDate
            .PalletIndicatorId("=") = value
            Return RecordCount(dfa)
        End With
    End Function

    Public Overloads Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim dfa As New OrderLinePalletIndicator.FilterArguments()
        With dfa
            .DeletedDate(">=") = value
            Return RecordCount(dfa)
        End With
    End Function

    ''' <summary>
    ''' All constructors defer to the base class, which presumably runs NewCommon to set the class
    ''' text and the deleted-date flag.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Returns all the common elements between the two different constructor methods
    ''' </summary>
    ''' <param name="sysArgs">System Arguments</param>
    ''' <param name="transaction">Transaction Object</param>
    ''' <remarks>Code that would normally appear in both constructors</remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds the "Unable to open ..." and delete messages in this and related
        ' objects.
        Me.ClassNameAsWords = OrderLinePalletIndicator.ClassNameToText
        ' Marks this table as soft-deleting through DeletedDate.
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return OrderLinePalletIndicator.FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A row is created first when none exists, so values can be loaded into an object that
            ' was never opened.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            ' OldId follows the loaded key so a later UPDATE targets it; a key of 0 marks the
            ' record new, and a DeletedDate other than EmptyDateValue flags it deleted. CInt
            ' throws if the key is DBNull.
            Me.OldId = Me.ID
            mbIsNew = CInt(mDataRow("OrderLinePalletIndicatorId")) = 0
            RecordIsDeleted() = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Set DataTable and add DataColumns with default values (including Derived Fields)
    ''' </summary>
    ''' <remarks>Also renames the default Column Name from "Column(index)" to the Field Name</remarks>
    Protected Overrides Sub mDataTableInit()
        ' Column order matches FieldNames.ToArray and OpenRecordSelect.
        mDataTable = New DataTable
        With mDataTable
            Dim myDataColumn As DataColumn

            myDataColumn = New DataColumn("OrderLinePalletIndicatorId", GetType(System.Int32))
            ' 0 is the "no key yet" value that RecordData and OpenRecord both use.
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(OrderLinePalletIndicator.DISPLAY_FIELDNAME, GetType(System.Int32))
            ' -1 is the value the OrderLine and PalletIndicator properties treat as no linked
            ' record; ValidateRecord rejects only 0.
            myDataColumn.DefaultValue = -1
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn("PalletIndicatorId", GetType(System.Int32))
            myDataColumn.DefaultValue = -1
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
            myDataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(myDataColumn)

            ' No default is set, so this column stays DBNull unless AddNew or a loaded row fills
            ' it, which CreatedDateTime reads as New DateTime.
            myDataColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            myDataColumn.DefaultValue = Nothing
            .Columns.Add(myDataColumn)

        End With
    End Sub


    ''' <summary>
    ''' Filter builder for this table: each property stores a condition on one column with the
    ''' operator given, and the getters read the stored value back, with 0 or Nothing when none is
    ''' set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' As the default property, filterArgs("=") = 12 sets the key condition; the getter ignores
        ''' the operator and returns 0 when no key filter is set.
        ''' </summary>
        Default Public Overloads Property Id(ByVal arithOperator As String) As Integer
            ' Note: 0 Is default because is designed to use with "CR"
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderLinePalletIndicatorId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderLinePalletIndicatorId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, OrderLinePalletIndicator.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, OrderLinePalletIndicator.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletIndicatorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletIndicatorId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletIndicatorId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange, instead of a
        ''' single-operator condition.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new filter starts with the default DeletedDate parameter, which applies until
            ' ClearFilterParameters is called.
            MyBase.AddDefaultDeletedDateParameter(OrderLinePalletIndicator.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants; Id and OrderLinePalletIndicatorId name the same key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "OrderLinePalletIndicatorId"
        Public Const OrderLinePalletIndicatorId As String = "OrderLinePalletIndicatorId"
        Public Const OrderLineId As String = "OrderLineId"
        Public Const PalletIndicatorId As String = "PalletIndicatorId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  OrderLinePalletIndicatorId, OrderLineId, PalletIndicatorId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderLinePalletIndicator]"

        Public Shared Function ToArray() As String()
            ' Same order as the columns in mDataTableInit and OpenRecordSelect; InitDataRow and
            ' GetFieldNames use this list.
            Return New String() {OrderLinePalletIndicatorId, OrderLineId, PalletIndicatorId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

    Protected Function EnhanceFieldUIPromptText(ByVal tableDesignFullName As String, _
                                                          ByVal presentedFieldName As String) As String
        ' No table and field combination has a prompt text, so this returns "" for every input.
        Select Case tableDesignFullName & presentedFieldName
            Case Else
                Return ""
        End Select
    End Function

End Class
