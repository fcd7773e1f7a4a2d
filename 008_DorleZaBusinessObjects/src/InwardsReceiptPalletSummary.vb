' Maps one row of the InwardsReceiptPalletSummary table, a quantity held per receipt and pallet
' type, onto a DataRow-backed business object that can open, save, delete, reactivate and list
' records. Each data method first checks mSysArgs.ClientType. WCF and WebService clients hand the
' work to DalvaVanProvider, while other clients build SQL here and run it through
' Torvovia.Core.Data inside mDbTransaction. Saving uses the ConcurTimeStamp column for optimistic
' concurrency, and OldId names the row an UPDATE targets, so a record must be opened or saved
' before it can be updated. The nested FilterArguments class builds the conditions used by every
' query and delete. The shared UpdatePalletSummary adds to a quantity, removes the row at zero or
' below, and adjusts packaging inventory in one transaction.
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data

<DataContract()>
Public Class InwardsReceiptPalletSummary
    Inherits BaseBusinessClass

    'Fields
    Public Const DISPLAY_FIELDNAME As String = "InwardsReceiptId"
    Public Const ClassNameToText As String = "Inwards Receipt Pallet Summary"
    Public Const TABLE_NAME As String = "[dbo].[InwardsReceiptPalletSummary]"
    ''' <summary>
    ''' Cached related objects behind the InwardsReceipt and PalletType properties. Each is created
    ''' on first read and reopened only when the matching foreign key no longer equals its ID.
    ''' </summary>
    Private _inwardsReceipt As InwardsReceipt
    Private _palletType As PalletType
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase to the error list when the stored timestamp no longer
    ''' matches the in-memory one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String _
        = "This record has been modified by another user."
    ''' <summary>
    ''' Base query for ListAsDataTable, which passes it to Data.CreateCommand together with the
    ''' generated WHERE text and LIST_SQL_ORDER_BY.
    ''' </summary>
    Const LIST_SQL _
       As String = "SELECT InwardsReceiptPalletSummaryId, InwardsReceiptId As [Inwards Receipt] FROM [dbo].[InwardsReceiptPalletSummary]"
    Const LIST_SQL_ORDER_BY _
       As String = " ORDER BY InwardsReceiptId"

    ' Constructors and Factory Functions
#Region "New"
    ''' <summary>
    ''' Gives the base class a filter of this class's own FilterArguments type, whose constructor
    ''' seeds a default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function


    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. For example,
    ''' "ID" maps to "InwardsReceiptPalletSummaryId", "Quantity" maps to itself, and
    ''' "InwardsReceipt" falls to Case Else and throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim memName As String = m.Name
        Select Case memName
            Case "ID" : Return "InwardsReceiptPalletSummaryId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "PalletTypeId" : Return "PalletTypeId"
            Case "Quantity" : Return "Quantity"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New System.NotSupportedException( _
                    "Using the property '" & memName & _
                    "' in filter expressions is not supported.")
        End Select
    End Function
#End Region 'New

#Region "Paramaters"
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The text is only the InwardsReceiptId. A record with InwardsReceiptId 42 gives "42", and
    ''' ToString returns the same, so records that share a receipt also share a description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' Create a unique message depending on key fields
            Dim SBuffer As New StringBuilder
            If SBuffer.Length > 0 Then SBuffer.Append(", ")
            SBuffer.Append(InwardsReceiptId.ToString)
            Return SBuffer.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the identity column, while DisplayMember is
    ''' InwardsReceiptId, so list controls bind to the summary id and show the receipt id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "InwardsReceiptPalletSummaryId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "InwardsReceiptPalletSummaryId"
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
    ''' Reads and writes the key column directly in mDataRow. A DBNull key reads as 0, the same
    ''' value OpenRecord and DeleteRecord treat as unspecified. Writing Nothing or DBNull stores
    ''' DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("InwardsReceiptPalletSummaryId")) Then
                Return 0
            Else
                Return mDataRow("InwardsReceiptPalletSummaryId")
            End If
        End Get
        Set(Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("InwardsReceiptPalletSummaryId") = System.DBNull.Value
            Else
                mDataRow("InwardsReceiptPalletSummaryId") = Value
            End If
        End Set
    End Property

    <DisplayName("Inwards Receipt"),
RadPropertyKey(InwardsReceiptPalletSummary.TABLE_NAME, "InwardsReceiptId"),
     Required(ErrorMessage:="Inwards Receipt is required"),
    UIHint("DDLInwardsReceipts"),
    RadListFilterAttribute(True, 0)>
    Public Property InwardsReceiptId() As Integer
        Get
            ' Converts the column to Integer implicitly, so a DBNull here would throw. New rows
            ' start at -1 from the column default in mDataTableInit, not at 0.
            Return mDataRow(InwardsReceiptPalletSummary.DISPLAY_FIELDNAME)
        End Get
        Set(Value As Integer)
            mDataRow(InwardsReceiptPalletSummary.DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the related receipt through the same mSysArgs and mDbTransaction. The cached
    ''' object is kept while its ID equals InwardsReceiptId. On a mismatch, -1 (the unset default)
    ''' gives a blank new record, and any other value is opened. Example: if InwardsReceiptId
    ''' changes from 7 to 9, the cached receipt with ID 7 is reopened as 9.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt As InwardsReceipt
        Get
            ' A first read creates the object and calls AddNew so that it has an ID to compare
            ' below.
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
                _inwardsReceipt.AddNew()
            End If
            With _inwardsReceipt
                If CInt(.ID) <> InwardsReceiptId Then
                    If InwardsReceiptId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(InwardsReceiptId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing makes the next read start over
                            ' instead of reusing a half-loaded object. Inside the With block,
                            ' .ClassNameAsWords still refers to the object taken at its start.
                            _inwardsReceipt = Nothing
                            Throw New ApplicationException( _
                                "Unable to open " & .ClassNameAsWords & " record. " & _
                                mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsReceipt
        End Get
    End Property

    <DisplayName("Pallet Type"),
RadPropertyKey(InwardsReceiptPalletSummary.TABLE_NAME, "PalletTypeId"),
     Required(ErrorMessage:="Pallet Type is required"),
    UIHint("DDLPalletTypes"),
    RadListFilterAttribute(True, 0)>
    Public Property PalletTypeId() As Integer
        Get
            Return mDataRow("PalletTypeId")
        End Get
        Set(Value As Integer)
            mDataRow("PalletTypeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Works like InwardsReceipt, keyed on PalletTypeId. UpdatePalletSummary reads
    ''' PackagingMaterialId through this property after saving or deleting the summary row.
    ''' </summary>
    Public ReadOnly Property PalletType As PalletType
        Get
            If _palletType Is Nothing Then
                _palletType = New PalletType(mSysArgs, mDbTransaction)
                _palletType.AddNew()
            End If
            With _palletType
                If CInt(.ID) <> PalletTypeId Then
                    If PalletTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(PalletTypeId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _palletType = Nothing
                            Throw New ApplicationException( _
                                "Unable to open " & .ClassNameAsWords & " record. " & _
                                mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletType
        End Get
    End Property

    <DisplayName("Quantity"),
    RadPropertyKey(InwardsReceiptPalletSummary.TABLE_NAME, "Quantity")>
    Public Property Quantity() As Integer
        Get
            ' No range check is made. UpdatePalletSummary relies on this value reaching zero or
            ' below to trigger a delete.
            Return mDataRow("Quantity")
        End Get
        Set(Value As Integer)
            mDataRow("Quantity") = Value
        End Set
    End Property

    <DisplayName("Deleted Date"),
    RadPropertyKey(InwardsReceiptPalletSummary.TABLE_NAME, "DeletedDate"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
     Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As DateTime)
            ' Date.MinValue is stored as Constants.EmptyDateValue, and RecordIsDeleted is True for
            ' any other value. Example: setting Date.MinValue stores EmptyDateValue and clears
            ' RecordIsDeleted, while setting a real date sets it.
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time"),
    RadPropertyKey(InwardsReceiptPalletSummary.TABLE_NAME, "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' Read-only: AddNew stamps it, and the insert SQL does not send it. A DBNull column
            ' reads as Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Date.MinValue
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    <DisplayName("Concur Time Stamp"), _
    RadPropertyKey(InwardsReceiptPalletSummary.TABLE_NAME, "ConcurTimeStamp"), _
    UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Holds the row version returned by the last open or save. SaveRecord sends it as the
            ' InputOutput parameter of an UPDATE whose WHERE clause must match it. DBNull reads as
            ' Nothing.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get

        Set(Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region 'Paramaters

#Region "CRUD Methods"
    Public Overrides Sub AddNew()
        ' Replaces mDataRow with a fresh row, so unsaved values on this object are dropped. Column
        ' defaults from mDataTableInit give key 0 and foreign keys -1. OldId 0 and mbIsNew True
        ' make the next SaveRecord an insert.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps every field value but clears the key and OldId and sets mbIsNew, so the next
        ' SaveRecord inserts a copy instead of updating the original row.
        mbIsNew = True
        OldId = 0
        mDataRow("InwardsReceiptPalletSummaryId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull value answers False without a query. Any other value becomes an Id equals
        ' filter, which the base RecordExists checks.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Takes a blank row from a fresh instance's table, so it carries this class's columns and
        ' defaults. It passes that row and the ordered field list to the base overload to
        ' initialise dataRow.
        Dim record As New InwardsReceiptPalletSummary(mSysArgs, mDbTransaction)
        Dim dat As DataRow = record.mDataTable.NewRow
        InitDataRow(dataRow, dat, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' Returns the same ordered column list as FieldNames.ToArray, used by InitDataRow as well.
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Opens InwardsReceiptPalletSummary record by primary key
    ''' </summary>
    ''' <param name="value">Id (Primary Key)</param>
    ''' <returns>
    ''' MethodResult.Success = record opened successfully
    ''' MethodResult.Failure = Id is not specified
    ''' MethodResult.NoMatch = Record with Id not found in database
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so both Nothing and 0 return Failure without touching the
        ' database. Other values are looked up by Id through OpenRecordByFilterArguments.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, _
                "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function


    Public Overrides Function OpenRecordByFilterArguments( _
        filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim mr As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction

        ' The action passed to Broadcast and SaveRecordAudit is fixed from mbIsNew before anything
        ' is written: Add for a new record, Update otherwise.
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Add
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' WCF and WebService clients save through DalvaVanProvider. Validation, concurrency and
        ' auditing are then left to the provider, and ID is broadcast only on success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, _
                ISystemArguments.ClientTypeIndex.WebService
                Dim myMthResult As New MethodResult
                With mSysArgs.DalvaVanProvider
                    If .SaveRecordData(Me, myMthResult.ErrorMessage) Then
                        If broadCastEvents Then Broadcast(zalbeRexAction, ID)
                        myMthResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        myMthResult.Result = IMethodResult.MethodResultStatus.Error
                    End If
                End With
                Return myMthResult


            Case Else

                ' This is the local database path. WCF and WebService clients return above
                ' through DalvaVanProvider and never reach the SQL below.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult)
                errors = ValidateRecord()
                ' The timestamp check appends to the same list as the field checks, so the caller
                ' receives all errors together. Any error stops the save before SQL is built.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    Dim myCmd As DbCommand = SaveRecordDbCommandCreate( _
                        mDb, mbIsNew)
                    ' A zero count means the UPDATE, whose WHERE clause pairs WhereId with the old
                    ' ConcurTimeStamp, matched no row because the row changed or vanished after it
                    ' was read.
                    If Torvovia.Core.Data.ExecuteNonQuery( _
                            mSysArgs, _
                            mDbTransaction, _
                            myCmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordChangedByAnotherUser)
                    End If

                    ' For an insert, the new identity arrives in the ReturnId output parameter
                    ' filled from SCOPE_IDENTITY and becomes the key. An update leaves the key
                    ' alone.
                    If mbIsNew Then mDataRow("InwardsReceiptPalletSummaryId") = CInt(mDb.GetParameterValue(myCmd, "ReturnId"))

                    ' The timestamp the database just produced replaces the old one, so the next
                    ' update's WHERE clause compares against the current row version.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCmd, "ConcurTimeStamp")

                    ' Audit runs before AcceptChanges, while the row still carries its pending
                    ' changes. Broadcast follows after AcceptChanges.
                    SaveRecordAudit(zalbeRexAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(zalbeRexAction, ID)
                    ' OldId now names the saved row, which CreateUpdateDbCommand uses as WhereId
                    ' and IsTimeStampCurrent uses as Id. Clearing mbIsNew makes the next save an
                    ' UPDATE.
                    OldId = ID
                    mbIsNew = False
                    mr.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception becomes an error result. mbIsNew and OldId are only changed
                    ' after success, so a failed new record is inserted again on retry.
                    mr = New MethodResult("Error Saving Inwards Receipt Pallet Summary", ex)
                End Try

                Return mr
        End Select
    End Function


    Public Overrides Function SaveCheckedListData(datObject As IDataObject, _
                                          parentObjectTypeName As String, _
                                          parentId As Object, _
                                          checkedValues() As Object, _
                                          unCheckedValues() As Object, _
                                          optionalArgument As Object) As IMethodResult

        ' Synchronises the rows for one parent InwardsReceiptId with a checked list of
        ' PalletTypeId values. Example: parent 5, checked {1,2}, unchecked {3}, with rows for 2
        ' and 3 already present. Row (5,1) is inserted, (5,2) is left alone, and (5,3) is deleted.
        ' The first failing save or delete is returned at once, and rows already written stay.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebService
                Dim myMthResult As New MethodResult
                With mSysArgs.DalvaVanProvider
                    If .SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myMthResult.ErrorMessage) Then
                        myMthResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        myMthResult.Result = IMethodResult.MethodResultStatus.Error
                    End If
                End With
                Return myMthResult

            Case Else

                ' parentId is converted implicitly, so a value that cannot be read as an Integer
                ' throws here.
                Dim parentIdVal As Integer = parentId

                Dim filterArgs As New FilterArguments
                Dim value As Integer

                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        value = checkedValues(i)
                        .ClearFilterParameters()
                        .InwardsReceiptId("=") = parentIdVal
                        .PalletTypeId("=") = value
                        If Not RecordExists(filterArgs) Then
                            ' AddNew discards the record this object held, so after the loop the
                            ' object holds the last inserted row. SaveRecord(False) skips
                            ' Broadcast for each item.
                            AddNew()
                            InwardsReceiptId = parentIdVal
                            PalletTypeId = value
                            Dim mrSave As IMethodResult = SaveRecord(False)
                            If mrSave.Result <> IMethodResult.MethodResultStatus.Success Then Return mrSave
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        value = unCheckedValues(i)
                        .ClearFilterParameters()
                        .InwardsReceiptId("=") = parentIdVal
                        .PalletTypeId("=") = value
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object and not reset in this method.
                            ' The delete removes every row matching parent and pallet type, with
                            ' no broadcast and with warnings ignored.
                            EnforceDelete = True
                            Dim mrDel As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If mrDel.Result <> IMethodResult.MethodResultStatus.Success Then Return mrDel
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

    #Region "SaveRecord"
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        ' Create Command
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        ' Add Parameters
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim strSQL As New StringBuilder
        ' Inserts the four editable columns. In the same batch it reads back the identity through
        ' SCOPE_IDENTITY and that row's ConcurTimeStamp into the ReturnId and ConcurTimeStamp
        ' output parameters. CreatedDateTime is not in the column list, so the value AddNew sets
        ' is not sent.
        strSQL.Append("INSERT INTO [dbo].[InwardsReceiptPalletSummary](")
        strSQL.Append(InwardsReceiptPalletSummary.DISPLAY_FIELDNAME)
        strSQL.Append(", PalletTypeId")
        strSQL.Append(", Quantity")
        strSQL.Append(", DeletedDate")
        strSQL.Append(") VALUES(")
        strSQL.Append(" @InwardsReceiptId")
        strSQL.Append(", @PalletTypeId")
        strSQL.Append(", @Quantity")
        strSQL.Append(", @DeletedDate")
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceiptPalletSummary] WHERE InwardsReceiptPalletSummaryId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSQL.ToString)

    End Function
    
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim strSQL As New StringBuilder
        ' SaveRecordUpdateSQLGet from the base class supplies the SET list. The WHERE clause
        ' requires both the key and the timestamp read earlier, and the trailing SELECT returns
        ' the row's new timestamp.
        strSQL.Append("UPDATE [dbo].[InwardsReceiptPalletSummary] SET ")
        strSQL.Append(SaveRecordUpdateSQLGet())
        strSQL.Append(" WHERE InwardsReceiptPalletSummaryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceiptPalletSummary] WHERE InwardsReceiptPalletSummaryId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' WhereId is OldId, not ID, so the update targets the row that was opened or last saved.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        ' Parameter names match the @ names in both SQL statements.
        myDb.AddInParameter(myDbCommand, InwardsReceiptPalletSummary.DISPLAY_FIELDNAME, DbType.Int32, InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "PalletTypeId", DbType.Int32, PalletTypeId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The timestamp parameter is added through SqlClient directly, so the command from myDb
        ' must be a SqlCommand or CType throws InvalidCastException. It is output-only on insert.
        ' On update it is InputOutput, so the old value feeds the WHERE clause and the new one
        ' comes back.
        Dim parTimeStamp As SqlClient.SqlParameter = CType(myDbCommand,SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            parTimeStamp.Direction = ParameterDirection.Output
        Else
            parTimeStamp.Direction = ParameterDirection.InputOutput
            parTimeStamp.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    #End Region 'SaveRecord

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Only a value of exactly 0 is rejected. When both keys are 0, both errors are reported
        ' together.
        If InwardsReceiptId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Inwards Receipt must be specified."))
        End If
        If PalletTypeId = 0 Then
            errors.Add(New ValidateRecordResult("PalletTypeId", "Pallet Type must be specified."))
        End If
        Return errors
    End Function
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Check whether time stamp is current
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        ' Asks the base overload whether a row exists with Id equal to OldId and the in-memory
        ' ConcurTimeStamp. A mismatch means another save changed the row after it was read.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    #Region "DeleteRecord"
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' A key of 0 fails before any client-type routing, so the remote provider never receives
        ' it.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, _
                "Unable to delete " & ClassNameAsWords & _
                " & record where InwardsReceiptPalletSummaryId has not been spec" & _
                "ified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebService
                Dim myMthResult As New MethodResult
                With mSysArgs.DalvaVanProvider
                    ' For remote clients EnforceDelete is passed through to the provider, and the
                    ' value is broadcast only on success.
                    If .DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myMthResult.ErrorMessage) Then
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        myMthResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        myMthResult.Result = IMethodResult.MethodResultStatus.Error
                    End If
                    Return myMthResult
                End With

            Case Else
                Try

                    Dim mrFind As IMethodResult
                    mrFind = OpenRecord(value)
                    ' A record that opens and whose DeletedDate is already before the server date
                    ' counts as already deleted. Success comes back without removing anything
                    ' unless EnforceDelete is set, which is how UpdatePalletSummary forces the
                    ' removal.
                    If mrFind.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    If mrFind.Result <> IMethodResult.MethodResultStatus.Success Then Return mrFind
                    ' ignoreWarnings is passed as True here whatever the caller gave, so only
                    ' errors can stop the delete.
                    mrFind = DeleteRecordOK(value, True)
                    If mrFind.Result <> IMethodResult.MethodResultStatus.Success Then Return mrFind

                    mrFind = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mrFind.Result <> IMethodResult.MethodResultStatus.Success Then Return mrFind

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With

                    ' CreateDeleteDbCommand from the base class builds the DELETE for the Id
                    ' filter, and the Using block disposes the command afterwards.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)


                Catch ex As Exception
                    ' Only this Number is turned into the foreign-key constraint message. Every
                    ' other failure gets the generic message with the exception text.
                    If TypeOf (ex) Is SqlClient.SqlException Then

                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Inwards Receipt Pallet Summary' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' Remote clients get the provider's verdict, with its error and warning text written into
        ' mr. Locally no check is made here, so the outcome depends only on the messages a new
        ' MethodResult starts with. If ignoreWarnings is set, a fresh Success is returned.
        ' Otherwise Success is set at the end unless a message is present.
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebService
                With mSysArgs.DalvaVanProvider
                    If .DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                        mr.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        mr.Result = IMethodResult.MethodResultStatus.Failure
                    End If
                    Return mr
                End With
        End Select
        Dim sName As String = ClassNameAsWords
        If Len(mr.ErrorMessage) > 0 Then
            Return mr
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(mr.WarningMessage) > 0 Then
            Return mr
        End If
        mr.Result = IMethodResult.MethodResultStatus.Success
        Return mr
    End Function

    Public Overrides Function DeleteRecordsByIds( ids() As Object,
        broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The fresh instance handed to the base overload is built from mSysArgs alone, without
        ' mDbTransaction.
        Return DeleteRecordsByIds( New InwardsReceiptPalletSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Uses a filter with nothing added beyond what the FilterArguments constructor sets up. It
        ' is passed with no broadcast and with warnings not ignored.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' There are no child tables to clear, so this returns Success. DeleteRecord still calls it
        ' between DeleteRecordOK and the DELETE.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Inwards Receipt Pallet Summary", ex)
        End Try
    End Function
    #End Region 'DeleteRecord

    #Region "DeleteRecordsByFilterArguments"
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' ClearFilterParameters is called on the new filter only when EnforceDelete is set, before
        ' the caller adds its key. Otherwise the filter keeps what the FilterArguments constructor
        ' set up, including its default DeletedDate parameter.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
    Public Function DeleteRecordsByInwardsReceiptId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every summary row for one receipt through the base
        ' DeleteRecordsByFilterArguments. DeleteRecordsByPalletTypeId below does the same for one
        ' pallet type.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.InwardsReceiptId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPalletTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    #End Region  'DeleteRecordsByFilterArguments

    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Return
        ' Works on a separate instance, so this object's row is untouched. The stored DeletedDate
        ' minus one minute is kept for the children before the field is reset. Example: deleted at
        ' 10:30 gives children 10:29. Resetting to EmptyDateValue also clears RecordIsDeleted
        ' before the save. Any open or save failure throws ApplicationException.
        Dim ReActivate As New InwardsReceiptPalletSummary(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult
        mr = ReActivate.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Success _
            Then Throw New ApplicationException(mr.ErrorMessage)
        Dim DeletedDate As Date = ReActivate.DeletedDate.AddMinutes(-1)
        ReActivate.DeletedDate = Constants.EmptyDateValue
        mr = ReActivate.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Success _
            Then Throw New ApplicationException(mr.ErrorMessage)
        ReActivateChildRecords(value, DeletedDate)
    End Sub

    ''' <summary>
    ''' There are no child records to reactivate, so this does nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#End Region 'CRUD Methods


#Region "Properties & Functions"


#Region "Get List"
    'Returns All Inwards Receipt Pallet Summary as a strongly typed list
    Public Function InwardsReceiptPalletSummarys() As IQueryable(Of InwardsReceiptPalletSummary)
        ' Loads with a new filter that holds only what its constructor adds.
        Return InwardsReceiptPalletSummarys(New FilterArguments)
    End Function

    Private Function InwardsReceiptPalletSummarys( _
        ByVal filterArgs As IFilterArguments) As IQueryable(Of InwardsReceiptPalletSummary)
        ' Runs the full OpenRecordSelect with the filter and wraps each returned row in its own
        ' instance that shares mSysArgs and mDbTransaction. The result is an in-memory array
        ' exposed as IQueryable, so further LINQ runs over the loaded objects, not in SQL.
        Dim lstInwardsReceiptPalletSummary As New List(Of InwardsReceiptPalletSummary)
        Dim dat As DataTable

        Dim SqlSelect As String = FieldNames.OpenRecordSelect
        Dim SqlWhere As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, _
                             mDbTransaction, _
                             filterArgs, SqlSelect, SqlWhere)
            dat = Data.ExecuteDataTable(mSysArgs, _
                                  mDbTransaction, _
                                  myDbCommand)
        End Using
        For Each myRow As DataRow In dat.Rows
            Dim summary As New InwardsReceiptPalletSummary(mSysArgs, mDbTransaction)
            summary.OpenRecordByDataRow(myRow)
            lstInwardsReceiptPalletSummary.Add(summary)
        Next
        Return lstInwardsReceiptPalletSummary.ToArray.AsQueryable
    End Function


    ''' <summary>
    ''' Returns Inwards Receipt Pallet Summary data IN FORMAT - 
    ''' InwardsReceiptPalletSummaryId, InwardsReceiptId As [Inwards Receipt]
    ''' </summary>
    ''' <returns>DataTable of Inwards Receipt Pallet Summary results</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function


    ''' <summary>
    ''' Lists Inwards Receipt Pallet Summary data IN FORMAT - 
    ''' InwardsReceiptPalletSummaryId, InwardsReceiptId As [Inwards Receipt]
    ''' </summary>
    ''' <param name="filterArgs">IFilterArguments object of type 
    ''' InwardsReceiptPalletSummary.FilterArguments - 
    ''' this object must be used the specify the attributes of the
    ''' record(s) to retrieve</param>
    ''' <returns>DataTable of Inwards Receipt Pallet Summary results</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments _
                                             ) As System.Data.DataTable
        Dim selectSql As String
        Dim fromSql As String
        Dim whereSql As String
        Dim orderSql As String

        ' Remote clients get the provider's table. Locally only an empty OptionalStringArgument is
        ' accepted, and any other value throws SystemException before a query runs.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        With filterArgs
            Select Case .OptionalStringArgument
                Case ""
                    selectSql = LIST_SQL
                    orderSql = LIST_SQL_ORDER_BY
                    fromSql = ""
                Case Else
                    Throw New System.SystemException("filterArgs.OptionalStringArgument " & _
                        "not supported.")
            End Select
        End With

        ' The WHERE text is built from the parameters held in the filter.
        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, _
                                                            mDbTransaction, _
                                                            filterArgs, _
                                                            selectSql, _
                                                            whereSql, _
                                                            orderSql, _
                                                            fromSql)
            ' Returning from inside Using still disposes the command once the table has been
            ' filled.
            Return Data.ExecuteDataTable(mSysArgs, _
                                                mDbTransaction, _
                                                myDbCommand)
        End Using

    End Function


    ''' <summary>
    ''' Returns Inwards Receipt Pallet Summary data in format: 
    ''' InwardsReceiptPalletSummaryId() as ID, Inwards Receipt
    ''' </summary>
    ''' <returns>DataTable of Inwards Receipt Pallet Summary results</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        FetchListForComboControl = FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns Inwards Receipt Pallet Summary data IN FORMAT - 
    ''' InwardsReceiptPalletSummaryId() as ID, InwardsReceiptNumber as [Inwards Receipt]
    ''' </summary>
    ''' <param name="filterArgs">IFilterArguments object of type 
    ''' InwardsReceiptPalletSummary.FilterArguments - 
    ''' this object must be used the specify the attributes of the
    ''' record(s) to retrieve</param>
    ''' <returns>DataTable of Inwards Receipt Pallet Summary results</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl( _
        filterArgs As IFilterArguments) As DataTable

        Dim selectSql As String
        Dim orderSql As String
        Dim fromSql As String
        Dim whereSql As String

        ' Unlike ListAsDataTable, this has no remote branch and hands the SQL pieces to the base
        ' overload. The LEFT OUTER JOIN keeps summary rows whose receipt has no match, showing a
        ' null receipt number, and rows sort by receipt number.
        With filterArgs
            Select Case .OptionalStringArgument
                Case ""
                    
                    fromSql = "" 
                    orderSql = ""
                    selectSql = "SELECT " & _
                        " [dbo].[InwardsReceiptPalletSummary].InwardsReceiptPalletSummaryId As [ID], " & _
                        "[dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt] FROM [dbo].[InwardsReceiptPalletSummary] " & _
                        " LEFT OUTER JOIN [dbo].[InwardsReceipt] ON [dbo].[InwardsReceiptPalletSummary].InwardsReceiptId = [dbo].[InwardsReceipt].InwardsReceiptId"
                    orderSql = " ORDER BY dbo.InwardsReceipt.InwardsReceiptNumber ASC"
                Case Else
                    Throw New System.SystemException("filterArgs.OptionalStringArgument " & _
                        "not supported.")
            End Select
        End With

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderSql, fromSql)
    End Function


    Public Overridable Function FetchListTestUnique( _
        datTable As DataTable, _
        row As DataRow) As Boolean

        ' The skip list starts empty before GetMappedFieldNames and Data.IsRecordUniqueInDataTable
        ' compare the row with the table.
        Dim SKIP_FIELDS() As String = New String() {}
        SKIP_FIELDS = GetMappedFieldNames(SKIP_FIELDS)

        Return Data.IsRecordUniqueInDataTable(datTable, row, SKIP_FIELDS)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        ' No ORDER BY text is passed to the two-argument overload.
        Dim orderSql As String = String.Empty
        Return FetchList(filterArgs, orderSql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter is replaced by a new one. The INNER JOINs drop summary rows whose
        ' receipt or pallet type has no match, unlike the combo list's LEFT OUTER JOIN. Both
        ' foreign-key ids are returned beside their display names.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim selectSql As String
        Dim whereSql As String
        Dim fromSql As String

        With filterArgs
            Select Case .OptionalStringArgument
                Case ""
                    selectSql = "SELECT " & _
                                "[dbo].[InwardsReceiptPalletSummary].InwardsReceiptPalletSummaryId AS [ID], " & _
                                "[dbo].[InwardsReceipt].InwardsReceiptId, " & _
    "[dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt], " & _
    "[dbo].[PalletType].PalletTypeID, " & _
    "[dbo].[PalletType].PalletTypeDescription AS [Pallet Type], " & _
    "[dbo].[InwardsReceiptPalletSummary].Quantity AS [Quantity], " & _
    "[dbo].[InwardsReceiptPalletSummary].DeletedDate AS [Deleted Date], " & _
    "[dbo].[InwardsReceiptPalletSummary].ConcurTimeStamp AS [Concur Time Stamp] " & _
    "FROM [dbo].[InwardsReceiptPalletSummary]  " & _
    "INNER JOIN dbo.[InwardsReceipt] ON [dbo].[InwardsReceiptPalletSummary].[InwardsReceiptId] = dbo.[InwardsReceipt].[InwardsReceiptId] " & _
    "INNER JOIN dbo.[PalletType] ON [dbo].[InwardsReceiptPalletSummary].[PalletTypeId] = dbo.[PalletType].[PalletTypeID]"

                    fromSql = ""
                Case Else
                    Throw New System.SystemException("filterArgs.OptionalStringArgument " & _
                        "not supported.")
            End Select
        End With

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, fromSql)

    End Function


    ''' <summary>
    ''' Returns specified data for the Inwards Receipt Pallet Summary class.
    ''' </summary>
    ''' <param name="fetchName">The name of the fetch to get the DataTable for.</param>
    ''' <param name="filterArgs">An object of FilterArguments being used to perform the fetch.</param>
    ''' <returns>A DataTable containing the</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        ' No fetch names are handled locally, so every local call throws SystemException naming
        ' the fetch and the type. Remote clients defer to the provider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                FetchDataSet = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation( _
            ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' Locally every methodName is refused: errmsg is set and False is returned, with no
        ' exception.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        ' Same routing as the string overload. Locally every fetchName is refused through errMsg
        ' and False.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    'Returns All Inwards Receipt Pallet Summary as a list of Inwards Receipt Pallet Summary objects
    Public Function ListAsInwardsReceiptPalletSummarys() As List(Of InwardsReceiptPalletSummary)
        Return ListAsInwardsReceiptPalletSummarys(Nothing)
    End Function

    Private Function ListAsInwardsReceiptPalletSummarys( _
        ByVal filterArgs As IFilterArguments) As List(Of InwardsReceiptPalletSummary)
        ' Same loading as InwardsReceiptPalletSummarys, but returns the List itself rather than a
        ' queryable array. The public overload passes Nothing as the filter.
        Dim lstInwardsReceiptPalletSummary As New List(Of InwardsReceiptPalletSummary)
        Dim dat As DataTable

        Dim SqlSelect As String = FieldNames.OpenRecordSelect
        Dim SqlWhere As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, _
                             mDbTransaction, _
                             filterArgs, SqlSelect, SqlWhere)
            dat = Data.ExecuteDataTable(mSysArgs, _
                                  mDbTransaction, _
                                  myDbCommand)
        End Using
        For Each myRow As DataRow In dat.Rows
            Dim summary As New InwardsReceiptPalletSummary(mSysArgs, mDbTransaction)
            summary.OpenRecordByDataRow(myRow)
            lstInwardsReceiptPalletSummary.Add(summary)
        Next
        Return lstInwardsReceiptPalletSummary
    End Function

#Region "By Foreign Keys"
    Public Function InwardsReceiptPalletSummarysByInwardsReceiptId( _
        ByVal value As Integer, _
        ByVal deletedDate As Date) As IQueryable(Of InwardsReceiptPalletSummary)
        ' Each By method builds a fresh filter, adds DeletedDate >= the given date and a key
        ' equals test, and passes it to the matching list, table or combo method. Example: value
        ' 12 with a date gives rows for receipt 12 whose DeletedDate is on or after that date.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return InwardsReceiptPalletSummarys(filterArgs)
    End Function

    Public Function ListAsDataTableByInwardsReceiptId( _
        ByVal value As Integer, _
        ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPalletSummarysByInwardsReceiptId( _
        ByVal value As Integer, _
        ByVal deletedDate As Date) As List(Of InwardsReceiptPalletSummary)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return ListAsInwardsReceiptPalletSummarys(filterArgs)
    End Function


    Public Function FetchListForComboControlByInwardsReceiptId( _
                                       ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    Public Function InwardsReceiptPalletSummarysByPalletTypeId( _
        ByVal value As Integer, _
        ByVal deletedDate As Date) As IQueryable(Of InwardsReceiptPalletSummary)
        ' Same filter shape as the receipt variants, keyed on PalletTypeId instead.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return InwardsReceiptPalletSummarys(filterArgs)
    End Function

    Public Function ListAsDataTableByPalletTypeId( _
        ByVal value As Integer, _
        ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPalletSummarysByPalletTypeId( _
        ByVal value As Integer, _
        ByVal deletedDate As Date) As List(Of InwardsReceiptPalletSummary)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return ListAsInwardsReceiptPalletSummarys(filterArgs)
    End Function


    Public Function FetchListForComboControlByPalletTypeId( _
                                       ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    'Summary get by foreign key(s) 
    Public Function InwardsReceiptPalletSummarysByDeletedDate( _
        ByVal value As Date) As IQueryable(Of InwardsReceiptPalletSummary)
        ' Filters on DeletedDate >= value alone, across every receipt and pallet type.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return InwardsReceiptPalletSummarys(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate( _
        ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPalletSummarysByDeletedDate( _
        ByVal value As Date) As List(Of InwardsReceiptPalletSummary)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsInwardsReceiptPalletSummarys(filterArgs)
    End Function


    Public Function FetchListForComboControlByDeletedDate( _
                                       ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region 'By Foreign Keys

#End Region 'Get List



    Public Function RecordCountByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Counts through the base RecordCount with the same receipt and DeletedDate filter the
        ' list methods use.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return RecordCount(filterArgs)
    End Function


    Public Function RecordCountByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function


    'Summary Record Count by foreign key(s) 
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Counts rows with DeletedDate on or after value, with no key condition.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region 'Properties & Functions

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
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' Runs the base setup first, then sets ClassNameAsWords, which appears in DeleteRecord's
        ' failure text, and UsesDeletedDate.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#Region "Data Properties"
    Public Overrides Function GetOpenRecordSelect() As String
        ' Same text as FieldNames.OpenRecordSelect, and its column order matches mDataTableInit
        ' and FieldNames.ToArray.
        Return "SELECT  InwardsReceiptPalletSummaryId, InwardsReceiptId, PalletTypeId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptPalletSummary]"
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Copies a dictionary into mDataRow, creating the row first if none exists, then
            ' derives state from the data. OldId takes the key, mbIsNew is True only for key 0,
            ' and RecordIsDeleted follows DeletedDate. Example: a dictionary with key 15 makes the
            ' next save an UPDATE of row 15.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("InwardsReceiptPalletSummaryId")) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
    Protected Overrides Sub mDataTableInit()

        ' Column defaults carry meaning. Key 0 marks a new record. -1 in both foreign keys is the
        ' unset value that the InwardsReceipt and PalletType properties answer with a blank
        ' AddNew. DeletedDate starts at EmptyDateValue so a new record is not deleted.
        ' CreatedDateTime has no default and is set by AddNew.
        mDataTable = New DataTable
        With mDataTable
            Dim myCol As DataColumn

            myCol = New DataColumn("InwardsReceiptPalletSummaryId", GetType(Integer)) : myCol.DefaultValue = 0 : .Columns.Add(myCol)
            myCol = New DataColumn(InwardsReceiptPalletSummary.DISPLAY_FIELDNAME, GetType(Integer)) : myCol.DefaultValue = -1 : .Columns.Add(myCol)
            myCol = New DataColumn("PalletTypeId", GetType(Integer)) : myCol.DefaultValue = -1 : .Columns.Add(myCol)
            myCol = New DataColumn("Quantity", GetType(Integer)) : myCol.DefaultValue = 0 : .Columns.Add(myCol)
            myCol = New DataColumn("DeletedDate", GetType(DateTime)) : myCol.DefaultValue = Constants.EmptyDateValue : .Columns.Add(myCol)
            myCol = New DataColumn("CreatedDateTime", GetType(DateTime)) : .Columns.Add(myCol)
            myCol = New DataColumn("ConcurTimeStamp", GetType(Byte())) : myCol.DefaultValue = Nothing : .Columns.Add(myCol)
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Updates Pallet Summary - checks whether record exists for Pallet Type and updates 
    ''' existing quantity or otherwise updates otherwise creates pallet type with quanitty
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="palletTypeId"></param>
    ''' <param name="receiptId"></param>
    ''' <param name="palletQty">Can be positive and negative value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UpdatePalletSummary(sysArgs As ISystemArguments, _
                                               palletTypeId As Integer, _
                                               receiptId As Integer, _
                                               palletQty As Integer, _
                                               facilityId As Integer, _
                                               Optional trans As DbTransaction = Nothing) As IMethodResult
        ' Owns the transaction only when none is passed. In that case it opens a connection,
        ' begins a transaction and starts the object-event cache. It commits both on success,
        ' rolls both back on any failure, and closes the connection in Finally. With a caller's
        ' transaction nothing is committed or rolled back here, and failures come back as an Error
        ' result.
        Dim bTransCreator As Boolean = trans Is Nothing
        Dim conn As DbConnection = Nothing
        Dim mr As IMethodResult
        Dim receiptNumber As String = ""

        Try

            If bTransCreator = True Then
                conn = sysArgs.Db.CreateConnection()
                conn.Open()
                trans = conn.BeginTransaction
                sysArgs.ObjectEvents.CacheStart()
            End If

            Dim palletSummary As New InwardsReceiptPalletSummary(sysArgs, trans)
            Dim filterArgs As New FilterArguments
            filterArgs.PalletTypeId("=") = palletTypeId
            filterArgs.InwardsReceiptId("=") = receiptId
            ' Finds the row for this pallet type and receipt. Any non-Success result, not only
            ' NoMatch, starts a new row at quantity 0.
            mr = palletSummary.OpenRecordByFilterArguments(filterArgs)
            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                palletSummary.AddNew()
                palletSummary.PalletTypeId = palletTypeId
                palletSummary.InwardsReceiptId = receiptId
                palletSummary.Quantity = 0
            End If
            With palletSummary
                ' Example: an existing quantity of 5 with palletQty -5 saves 0 and then deletes
                ' the row, while a new row with palletQty 3 saves 3. The row is saved before any
                ' delete, so DeleteRecord finds a stored record.
                .Quantity += palletQty
                mr = .SaveRecord()
                If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(mr.ErrorMessage)
                ' The receipt number is read while the summary is still loaded, and it becomes the
                ' reference passed to the inventory adjustment.
                receiptNumber = palletSummary.InwardsReceipt.InwardsReceiptNumber


                If .Quantity <= 0 Then
                    ' EnforceDelete makes DeleteRecord remove the row even when its DeletedDate is
                    ' already before the server date.
                    .EnforceDelete = True
                    mr = .DeleteRecord(.ID)
                End If
                ' mr holds the delete result when a delete ran, and otherwise the save result
                ' already checked above.
                If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(mr.ErrorMessage)

            End With

            ' The same palletQty goes to the adjustment with AdjustmentType.Decrement, inside the
            ' same transaction, using the pallet type's PackagingMaterialId. A failure here undoes
            ' the summary change only when this method owns the transaction.
            mr = PackagingInventoryAdjustmentHelper.AdjustPackagingMaterialInventory(sysArgs, _
                                                                                      PackagingInventoryAdjustmentHelper.AdjustmentType.Decrement, _
                                                                                      palletQty, _
                                                                                      facilityId, _
                                                                                      DorleZaConstants.TransTypeIndex.DeductForInwardsReceiptPallets, _
                                                                                      False, _
                                                                                      trans, _
                                                                                      receiptNumber, _
                                                                                      palletSummary.PalletType.PackagingMaterialId, _
                                                                                      Nothing, _
                                                                                      -1, _
                                                                                      "", _
                                                                                      -1)
            If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(mr.ErrorMessage)

            If bTransCreator = True Then
                trans.Commit()
                sysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            If trans IsNot Nothing Then
                If bTransCreator = True Then
                    trans.Rollback()
                    sysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message)
        Finally
            ' The connection exists only when this method opened it.
            If conn IsNot Nothing Then
                If bTransCreator Then conn.Close()
            End If
        End Try

    End Function

#Region "Constants and Types"
#Region "FilterArguments Class"
    ''' <summary>
    ''' Each property setter registers a condition on one column of TABLE_NAME with the given
    ''' operator and DbType. The getter reads back that column's value, or 0, Date.MinValue or
    ''' Nothing when none is set. Example: PalletTypeId("=") = 4 adds PalletTypeId = 4, and the
    ''' getter then returns 4.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        'Parameters
        Public Property Id( _
        Optional ByVal arithOperator As String = "=" _
        ) As Integer
            Get
                Return Me.GetFilterValue(Of Integer) _
                  (InwardsReceiptPalletSummary.TABLE_NAME, "InwardsReceiptPalletSummaryId", 0)
            End Get
            Set(Value As Integer)
                SetFilter(InwardsReceiptPalletSummary.TABLE_NAME, _
                          "InwardsReceiptPalletSummaryId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceiptId( _
     Optional ByVal arithOperator As String = "=" _
     ) As Integer
            Get
                Return Me.GetFilterValue(Of Integer) _
                  (InwardsReceiptPalletSummary.TABLE_NAME, InwardsReceiptPalletSummary.DISPLAY_FIELDNAME, 0)
            End Get
            Set(Value As Integer)
                SetFilter(InwardsReceiptPalletSummary.TABLE_NAME, _
                          InwardsReceiptPalletSummary.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property


        Public Property PalletTypeId( _
     Optional ByVal arithOperator As String = "=" _
     ) As Integer
            Get
                Return Me.GetFilterValue(Of Integer) _
                  (InwardsReceiptPalletSummary.TABLE_NAME, "PalletTypeId", 0)
            End Get
            Set(Value As Integer)
                SetFilter(InwardsReceiptPalletSummary.TABLE_NAME, _
                          "PalletTypeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property


        Public Property Quantity( _
     Optional ByVal arithOperator As String = "=" _
     ) As Integer
            Get
                Return Me.GetFilterValue(Of Integer) _
                  (InwardsReceiptPalletSummary.TABLE_NAME, "Quantity", 0)
            End Get
            Set(Value As Integer)
                SetFilter(InwardsReceiptPalletSummary.TABLE_NAME, _
                          "Quantity", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate( _
        Optional ByVal arithOperator As String = "=" _
        ) As Date
            Get
                Return Me.GetFilterValue(Of Date) _
                  (InwardsReceiptPalletSummary.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(Value As Date)
                SetFilter(InwardsReceiptPalletSummary.TABLE_NAME, _
                          "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate through SetDateRange instead of a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As Date)
            SetDateRange(InwardsReceiptPalletSummary.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property CreatedDateTime( _
     Optional ByVal arithOperator As String = "=" _
     ) As Date
            Get
                Return Me.GetFilterValue(Of Date) _
                  (InwardsReceiptPalletSummary.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(Value As Date)
                SetFilter(InwardsReceiptPalletSummary.TABLE_NAME, _
                          "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on CreatedDateTime, like DeletedDateRangeSet.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As Date)
            SetDateRange(InwardsReceiptPalletSummary.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp( _
            Optional ByVal arithOperator As String = "=" _
            ) As Byte()
            Get
                Return Me.GetFilterValue(Of Byte()) _
                    (InwardsReceiptPalletSummary.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(Value As Byte())
                SetFilter(InwardsReceiptPalletSummary.TABLE_NAME, _
                    "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property
        

        ''' <summary>
        ''' Every new filter is seeded through AddDefaultDeletedDateParameter with this table and
        ''' its DeletedDate column, before any caller adds conditions.
        ''' </summary>
        Public Sub New()

            'Note: Always user TableName & DeleteDateFieldName - 
            'otherwise user sub class w/ "Business Object" appended
            AddDefaultDeletedDateParameter(InwardsReceiptPalletSummary.TABLE_NAME, "DeletedDate")
        End Sub

    End Class
#End Region 'FilterArguments Class


#Region "FieldNames Class"
    ''' <summary>
    ''' Column names as constants. ToArray lists the seven columns in the same order as
    ''' OpenRecordSelect and mDataTableInit, and GetFieldNames and InitDataRow rely on it.
    ''' </summary>
    Public Class FieldNames
    'Field Names as Constants
        Public Const Id As String = "InwardsReceiptPalletSummaryId"
        Public Const InwardsReceiptPalletSummaryId As String = "InwardsReceiptPalletSummaryId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const PalletTypeId As String = "PalletTypeId"
        Public Const Quantity As String = "Quantity"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptPalletSummaryId, InwardsReceiptId, PalletTypeId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptPalletSummary]"
        
        Public Shared Function ToArray() As String()
            Return New String() { _
                FieldNames.InwardsReceiptPalletSummaryId, _
                FieldNames.InwardsReceiptId, _
                FieldNames.PalletTypeId, _
                FieldNames.Quantity, _
                FieldNames.DeletedDate, _
                FieldNames.CreatedDateTime, _
                FieldNames.ConcurTimeStamp _
            }
        End Function

    End Class
#End Region 'FieldNames Class

#End Region 'Constants and Types

End Class
