' Maps one row of [dbo].[InstoreProductPackedSummary] onto a business object, and keeps that row's
' column values in the single DataRow mDataRow. Each row pairs an inward summary with a pallet
' line and carries a packed weight and quantity. Saves, deletes and most list calls branch on
' mSysArgs.ClientType: service clients hand the whole call to DalvaVanProvider, while local
' clients build parameterised SQL through the Enterprise Library Database in mDb inside
' mDbTransaction. A local save validates the fields, checks the row-version stamp, runs an INSERT
' or a stamp-guarded UPDATE, then copies the new id and stamp back into the row. The nested
' FilterArguments class turns typed assignments into the filters that queries and deletes use, and
' FieldNames lists the columns in the same order as the schema built in mDataTableInit.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Holds one record at a time: AddNew, the open calls and the RecordData setter replace mDataRow.
''' Because of that, the flags mbIsNew, OldId and RecordIsDeleted and the cached parent objects must
''' stay in step with the row, and the members below keep them aligned.
''' </summary>
<DataContract()> _
Public Class InstoreProductPackedSummary
    Inherits BaseBusinessClass
    Public Const DISPLAY_FIELDNAME As String = "InstoreProductInwardSummaryId"
    Public Const ClassNameToText As String = "Instore Product Packed Summary"
    Public Const TABLE_NAME As String = "[dbo].[InstoreProductPackedSummary]"
    ''' <summary>
    ''' Parent objects cached by the read-only InstoreProductInwardSummary and PalletLine
    ''' properties. Each is reopened only when the matching id column no longer equals the cached
    ''' object's ID.
    ''' </summary>
    Private _instoreProductInwardSummary As InstoreProductInwardSummary
    Private _palletLine As PalletLine
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added to the validation errors by ValidateRecordUsingDatabase when the stored stamp no
    ''' longer matches the row's ConcurTimeStamp.
    ''' </summary>
    Private Const ConcurrencyErrorMessage = "This record has been modified by another user."
    ''' <summary>
    ''' The local ListAsDataTable path uses this query. It returns only the id and the
    ''' inward-summary id, with the second column renamed to a spaced header for grid display.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT InstoreProductPackedSummaryId, InstoreProductInwardSummaryId As [Instore Product Inward Summary] FROM [dbo].[InstoreProductPackedSummary]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InstoreProductInwardSummaryId"


    ''' <summary>
    ''' Gives base-class code a filter object of this class's nested type, so filters it builds
    ''' carry this table's name and the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function


    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. Most names map
    ''' to themselves and "ID" maps to the primary-key column. Any other name, including the
    ''' InstoreProductInwardSummary and PalletLine navigation properties, raises
    ''' NotSupportedException, so a new column must be added here before it can be filtered on.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "InstoreProductPackedSummaryId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "PalletLineId" : Return "PalletLineId" : Case "PackedWeight" : Return "PackedWeight" : Case "PackedQuantity" : Return "PackedQuantity" : Case "DeletedDate" : Return "DeletedDate" : Case "CreatedDateTime" : Return "CreatedDateTime" : Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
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
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' The description is just the inward-summary id as text. Several packed rows under one summary
    ''' therefore share it: two rows with summary 12 both show "12", and ToString returns the same
    ''' value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            'unique description should be mor meaningful 
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(InstoreProductInwardSummaryId.ToString)
            Return sb.ToString
        End Get
    End Property


    ''' <summary>
    ''' Searching and display both use the inward-summary id column, while ValueMember and
    ''' PrimaryKeyFieldName below use the row's own id column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "InstoreProductPackedSummaryId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "InstoreProductPackedSummaryId"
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0. OpenRecord, DeleteRecord and the RecordData setter all treat 0 as
    ''' "no record yet".
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("InstoreProductPackedSummaryId")) Then
                Return 0
            Else
                Return mDataRow("InstoreProductPackedSummaryId")
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull, and the getter then reports 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("InstoreProductPackedSummaryId") = DBNull.Value
            Else
                mDataRow("InstoreProductPackedSummaryId") = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Required covers data-annotation validation only. ValidateRecord separately rejects the value
    ''' 0, which is the column default from mDataTableInit.
    ''' </summary>
    <DisplayName("Instore Product Inward Summary"), _
    RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), _
    Required(ErrorMessage:="Instore Product Inward Summary is required"), _
    UIHint("DDLInstoreProductInwardSummarys"), _
    RadListFilter(True, 0)> _
        Public Property InstoreProductInwardSummaryId() As Integer
        Get
            ' Reads the column through an implicit conversion to Integer, so the column must hold
            ' a number. The default of 0 keeps a fresh row readable.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily loads the parent inward summary and reuses the cached instance across calls. The
    ''' first access builds a blank object in the same transaction, and later accesses reload it
    ''' only when the id column has changed.
    ''' </summary>
    Public ReadOnly Property InstoreProductInwardSummary() As InstoreProductInwardSummary
        Get
            If _instoreProductInwardSummary Is Nothing Then
                _instoreProductInwardSummary = New InstoreProductInwardSummary(mSysArgs, mDbTransaction) : _instoreProductInwardSummary.AddNew()
            End If
            With _instoreProductInwardSummary
                ' Reloads only on an id mismatch, so repeated reads for an unchanged id cost no
                ' database call.
                If CInt(.ID) <> InstoreProductInwardSummaryId Then
                    ' A value of -1 means "no parent chosen": the cached object is reset to a
                    ' blank record instead of being opened.
                    If InstoreProductInwardSummaryId = -1 Then
                        .AddNew()
                    Else
                        Dim objectOpenResult As IMethodResult = .OpenRecord(InstoreProductInwardSummaryId)
                        If objectOpenResult.Result <> IMethodResult.MethodResultStatus.Succeed Then
                            ' Drops the cache before throwing, so the next access starts again
                            ' from a blank object instead of returning a stale one.
                            _instoreProductInwardSummary = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objectOpenResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _instoreProductInwardSummary
        End Get
    End Property

    <DisplayName("Pallet Line"), _
   RadPropertyKey(TABLE_NAME, "PalletLineId"), _
   Required(ErrorMessage:="Pallet Line is required"), _
   UIHint("DDLPalletLines"), _
   RadListFilter(True, 0)> _
    Public Property PalletLineId() As Integer
        Get
            Return mDataRow("PalletLineId")
        End Get
        Set(value As Integer)
            mDataRow("PalletLineId") = value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same pattern for the pallet line. PalletLineId defaults to -1 in mDataTableInit,
    ''' so on a fresh row this property returns a blank PalletLine instead of querying for id 0.
    ''' </summary>
    Public ReadOnly Property PalletLine() As PalletLine
        Get
            If _palletLine Is Nothing Then
                _palletLine = New PalletLine(mSysArgs, mDbTransaction) : _palletLine.AddNew()
            End If
            With _palletLine
                If CInt(.ID) <> PalletLineId Then
                    If PalletLineId = -1 Then
                        .AddNew()
                    Else
                        Dim objectOpenResult As IMethodResult = .OpenRecord(PalletLineId)
                        If objectOpenResult.Result <> IMethodResult.MethodResultStatus.Succeed Then
                            _palletLine = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objectOpenResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletLine
        End Get
    End Property

    ''' <summary>
    ''' The decimal value is sent as DbType.Decimal on save. ValidateRecord rejects 0, so a weight
    ''' of 0 cannot be saved.
    ''' </summary>
    <DisplayName("Packed Weight"), _
          RadPropertyKey(TABLE_NAME, "PackedWeight"), _
          StringLength(12), _
           Required(ErrorMessage:="Packed Weight is required")> _
    Public Property PackedWeight() As Decimal
        Get
            Return mDataRow("PackedWeight")
        End Get
        Set(value As Decimal)
            mDataRow("PackedWeight") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules as PackedWeight: it is sent as DbType.Decimal, and a value of 0 fails
    ''' ValidateRecord.
    ''' </summary>
    <DisplayName("Packed Quantity"), _
          RadPropertyKey(TABLE_NAME, "PackedQuantity"), _
          StringLength(12), _
           Required(ErrorMessage:="Packed Quantity is required")> _
    Public Property PackedQuantity() As Decimal
        Get
            Return mDataRow("PackedQuantity")
        End Get
        Set(value As Decimal)
            mDataRow("PackedQuantity") = value
        End Set
    End Property

    ''' <summary>
    ''' DeletedDate doubles as the deletion marker: Constants.EmptyDateValue means live, and any
    ''' other date means deleted.
    ''' </summary>
    <DisplayName("Deleted Date"), _
     RadPropertyKey(TABLE_NAME, "DeletedDate"), _
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' A Date of Nothing is Date.MinValue. Normalising it to the empty marker means
            ' clearing the date reactivates the row instead of storing MinValue.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            ' Keeps RecordIsDeleted in step with every assignment, so reactivation only needs to
            ' assign the empty marker.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, and returns Nothing (Date.MinValue) while the column is DBNull. AddNew stamps it
    ''' locally, but the INSERT does not write this column.
    ''' </summary>
    <DisplayName("Created Date Time"), _
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"), _
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the row-version bytes from the last load or save. An UPDATE matches only while these
    ''' bytes equal the stored ones.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), _
       RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Starts a fresh unsaved record: mbIsNew makes the next save an INSERT, OldId 0 leaves no row
    ''' to update, and the new DataRow takes the column defaults from the table schema.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' The creation time comes from the local clock, not the server. This value stays in memory
        ' only, because the INSERT column list leaves CreatedDateTime out.
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every field value but clears the identity and flags, so the next SaveRecord inserts a
    ''' copy under a new id instead of updating the source row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("InstoreProductPackedSummaryId") = 0
    End Sub
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Returns False for DBNull without touching the database. Any other value is looked up by id
    ''' alone.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Clearing first drops the default DeletedDate filter that the FilterArguments
            ' constructor adds, so the check also finds rows that carry a deleted date.
            .ClearFilterParameters()
            .Id = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Passes the base overload a blank row taken from a new instance's mDataTable, which carries
    ''' the column defaults, together with the full FieldNames list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim tempDataRow As System.Data.DataRow = New InstoreProductPackedSummary(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, tempDataRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' Opens by id through a filter that has its default parameters cleared. For that reason a row
    ''' with a deleted date can still be opened, for example by DeleteRecord and ReActivateRecord.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' A zero id fails without a query. A non-numeric value throws from CInt instead of
        ' returning a failed result.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Runs the main save. The action is fixed before saving, because mbIsNew is reset on success
    ''' and the broadcast and audit must still report Add for a new row.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim saveMethodResult As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.Add, IObjectEvents.zalbeRexAction.Update)

        Select Case mSysArgs.ClientType
            ' Service clients hand the whole save to DalvaVanProvider. The validation and
            ' concurrency checks below run only on the local path.
            Case ISystemArguments.ClientTypeIndex.DynamicService, ISystemArguments.ClientTypeIndex.WebService
                Dim serviceMethodResult As New MethodResult
                ' The provider does the whole save, so a service result never includes the local
                ' validation errors or a ConcurrencyError status. Any failure is reported as
                ' Exception.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, serviceMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    serviceMethodResult.Result = IMethodResult.MethodResultStatus.Succeed
                Else
                    serviceMethodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return serviceMethodResult
            Case Else
                Dim tempDbCommand As System.Data.Common.DbCommand
                ' Reset on each local save, so only a stamp mismatch detected below leaves
                ' ReOpenRequired set for the caller.
                ReOpenRequired = False
                ' Field rules run first, then the database stamp check, and both feed the same
                ' list. A record is rejected if either adds an error, before any change test.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' An unchanged record returns success without a database call. Validation still
                ' runs first, so an unchanged record that breaks a field rule still fails.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Succeed)
                End If
                Try
                    ' The same flag chooses both the statement and the ConcurTimeStamp parameter
                    ' direction.
                    tempDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero affected rows means the UPDATE's id-and-stamp condition matched
                    ' nothing, so another save has changed or removed the row since it was loaded.
                    ' The caller is told to reopen it.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, tempDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        ' ReturnId is the output parameter that the INSERT batch fills from
                        ' SCOPE_IDENTITY(). The new id must be in the row before OldId is taken
                        ' from ID below.
                        mDataRow("InstoreProductPackedSummaryId") = CInt(mDb.GetParameterValue(tempDbCommand, "ReturnId"))
                    End If
                    ' The literal tested here is not empty, so this runs on each successful save.
                    ' It stores the stamp the batch selected, which the next UPDATE must match.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(tempDbCommand, "ConcurTimeStamp")
                    End If
                    ' The audit is written before AcceptChanges, which is the call that replaces
                    ' the DataRow's original values with the current ones.
                    SaveRecordAudit(action)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    ' After a save, OldId is the id the next UPDATE targets through @WhereId.
                    ' Clearing mbIsNew turns the next save into that UPDATE.
                    OldId = ID
                    mbIsNew = False
                    saveMethodResult.Result = IMethodResult.MethodResultStatus.Succeed
                Catch ex As Exception
                    ' Any exception from building or running the command becomes a failed result
                    ' instead of propagating. If it happens after ExecuteNonQuery, the database
                    ' may already hold the change while the in-memory flags have not been updated.
                    saveMethodResult = New MethodResult("Error Saving Instore Product Packed Summary", ex)
                End Try
                Return saveMethodResult
        End Select

    End Function

    ''' <summary>
    ''' Synchronises link rows for one inward summary (parentId) against pallet-line ids. Each
    ''' checked id gets a row if none exists, and each unchecked id has its rows deleted. The first
    ''' failure stops the run and is returned, so earlier items stay applied unless the caller's
    ''' transaction is rolled back.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DynamicService, ISystemArguments.ClientTypeIndex.WebService
                Dim serviceMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, serviceMethodResult.ErrorMessage) Then
                    serviceMethodResult.Result = IMethodResult.MethodResultStatus.Succeed
                Else
                    serviceMethodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return serviceMethodResult
            Case Else
                ' parentId is converted to an Integer implicitly, so it must hold a numeric value.
                Dim parentKeyValue As Integer = parentId
                Dim filterArgs As FilterArguments = New FilterArguments

                For i As Integer = 0 To checkedValues.Length - 1
                    Dim valueKey As Integer = checkedValues(i)
                    With filterArgs
                        .ClearFilterParameters()
                        .InstoreProductInwardSummaryId = parentKeyValue
                        .PalletLineId = valueKey

                        ' Clearing the filter each pass drops the default DeletedDate parameter,
                        ' so an existing pair is found whatever its deleted date. That keeps a
                        ' re-checked id from creating a duplicate.
                        If Not RecordExists(filterArgs) Then
                            ' AddNew replaces this instance's current row, so whatever record the
                            ' instance held before the call is lost.
                            AddNew()
                            InstoreProductInwardSummaryId = parentKeyValue
                            PalletLineId = valueKey

                            ' Events are not broadcast for individual link rows, but each row
                            ' still goes through full validation and the stamp check.
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Succeed Then
                                Return saveResult
                            End If
                        End If
                    End With
                Next

                For i As Integer = 0 To unCheckedValues.Length - 1
                    Dim valueKey As Integer = unCheckedValues(i)
                    With filterArgs
                        .ClearFilterParameters()
                        .InstoreProductInwardSummaryId = parentKeyValue
                        .PalletLineId = valueKey

                        If RecordExists(filterArgs) Then
                            ' Deletes for unchecked ids are forced. EnforceDelete stays True on
                            ' this instance after the method returns.
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Succeed Then
                                Return deleteResult
                            End If
                        End If
                    End With
                Next
                Return New MethodResult(IMethodResult.MethodResultStatus.Succeed)
        End Select

    End Function


    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' The statement is chosen from mbIsNew while the parameter direction follows bIsInsert.
    ''' SaveRecord passes mbIsNew for both, and any other caller must keep the two in agreement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim tempDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            tempDbCommand = CreateInsertDbCommand(myDb)
        Else
            tempDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, tempDbCommand, bIsInsert)
        Return tempDbCommand
    End Function

    ''' <summary>
    ''' Inserts the four editable columns plus DeletedDate. The trailing SELECT in the same batch
    ''' returns the identity and the stamp the database assigned to the new row.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[InstoreProductPackedSummary](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", PalletLineId")
        sb.Append(", PackedWeight")
        sb.Append(", PackedQuantity")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @InstoreProductInwardSummaryId")
        sb.Append(", @PalletLineId")
        sb.Append(", @PackedWeight")
        sb.Append(", @PackedQuantity")
        sb.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() is read twice in the same batch and scope, so @ReturnId and the stamp
        ' lookup refer to the same new row.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InstoreProductPackedSummary] WHERE InstoreProductPackedSummaryId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString())
    End Function
    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The stamp is part of the WHERE clause, and
    ''' the trailing SELECT returns the row's new stamp for the next save.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[InstoreProductPackedSummary] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' If the stamp no longer matches, the UPDATE affects zero rows. SaveRecord turns that into
        ' a ConcurrencyError result.
        sb.Append(" WHERE InstoreProductPackedSummaryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InstoreProductPackedSummary] WHERE InstoreProductPackedSummaryId=@WhereId")
        Dim tempDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        ' The target is OldId, not the current ID. An update therefore needs OldId set by an
        ' earlier save or by the RecordData setter, and with OldId 0 it matches nothing.
        myDb.AddInParameter(tempDbCommand, "WhereId", DbType.Int32, OldId)
        Return tempDbCommand
    End Function

    ''' <summary>
    ''' Parameter names must match the @-names in the INSERT and UPDATE text. The ConcurTimeStamp
    ''' parameter is built on SqlCommand directly so its direction and size can be set, and that
    ''' cast requires a SQL Server command.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, InstoreProductInwardSummaryId)
        myDb.AddInParameter(myDbCommand, "PalletLineId", DbType.Int32, PalletLineId)
        myDb.AddInParameter(myDbCommand, "PackedWeight", DbType.Decimal, PackedWeight)
        myDb.AddInParameter(myDbCommand, "PackedQuantity", DbType.Decimal, PackedQuantity)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' Fourteen bytes are reserved for the stamp, which must be large enough for the value the
        ' database returns.
        Dim param As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior stamp, so the parameter is output only. An update sends the
        ' loaded stamp for the WHERE match and receives the new one back.
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If
        ' Added to both statements, because the INSERT and the UPDATE batches each assign
        ' @ReturnId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


    End Sub
    ''' <summary>
    ''' Collects every failing rule instead of stopping at the first. Comparing a Decimal to Nothing
    ''' tests for 0, so a weight or quantity of 0 is reported as missing.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
        If InstoreProductInwardSummaryId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Instore Product Inward Summary must be specified."))
        End If
        ' Only 0 is rejected here, while the column default from mDataTableInit is -1.
        If PalletLineId = 0 Then
            errors.Add(New ValidateRecordResult("PalletLineId", "Pallet Line must be specified."))
        End If
        If PackedWeight = Nothing Then
            errors.Add(New ValidateRecordResult("PackedWeight", "Packed Weight must be specified."))
        End If
        If PackedQuantity = Nothing Then
            errors.Add(New ValidateRecordResult("PackedQuantity", "Packed Quantity must be specified."))
        End If
        Return errors
    End Function
    ''' <summary>
    ''' Marked Overridable, so a subclass can add more database-backed checks to the same errors
    ''' list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' Checks the stored stamp for the row at OldId, not the current ID. The literal tested is not
    ''' empty, so the filter path always runs.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length <> 0 Then
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = OldId
                .ConcurTimeStamp = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Deletes one row by id. The service path delegates the delete. The local path opens the row,
    ''' runs the delete check and the child deletion, then executes the delete command, stopping at
    ''' the first failed step.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals matches only a boxed Integer 0, so a Long 0 or the string "0" passes this guard
        ' and is then passed on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where InstoreProductPackedSummaryId has not been specified.")
        End If

        Dim tempMethodResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DynamicService, ISystemArguments.ClientTypeIndex.WebService
                tempMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, tempMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    tempMethodResult.Result = IMethodResult.MethodResultStatus.Succeed
                Else
                    tempMethodResult.Result = IMethodResult.MethodResultStatus.Exception

                End If
                Return tempMethodResult
            Case Else
                Try
                    ' Opening the row loads DeletedDate for the test below and also replaces this
                    ' instance's current record.
                    tempMethodResult = OpenRecord(value)
                    ' Returns success without deleting when the row opened, its DeletedDate is
                    ' earlier than the server date, and EnforceDelete is off. Because the
                    ' right-hand operators are And, not AndAlso, the server date is fetched even
                    ' when the open failed.
                    If tempMethodResult.Result = IMethodResult.MethodResultStatus.Succeed AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Succeed)
                    End If
                    If tempMethodResult.Result <> IMethodResult.MethodResultStatus.Succeed Then
                        Return tempMethodResult
                    End If
                    ' Always called with ignoreWarnings True, whatever the caller passed, so
                    ' warnings never block a delete on this path.
                    tempMethodResult = DeleteRecordOK(value, True)
                    If tempMethodResult.Result <> IMethodResult.MethodResultStatus.Succeed Then
                        Return tempMethodResult
                    End If
                    ' Child rows are handled before the row itself, so any database constraint
                    ' that depends on the row no longer blocks its delete.
                    tempMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If tempMethodResult.Result <> IMethodResult.MethodResultStatus.Succeed Then
                        Return tempMethodResult
                    End If
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                    End With
                    ' CreateDeleteDbCommand builds the statement from the id filter. The
                    ' affected-row count is not checked, so a row removed meanwhile still gives
                    ' success.
                    Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Succeed)
                Catch ex As Exception
                    ' Error 547 is SQL Server's constraint-conflict error. It is turned into a
                    ' readable foreign-key message, and other exceptions get a generic message.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Instore Product Packed Summary' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function
    ''' <summary>
    ''' Starts from a Failed result. The service path takes its messages from the provider. The
    ''' local path returns any error message first, then succeeds if warnings are ignored, and
    ''' otherwise fails only when a warning message is present.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim deleteResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DynamicService, ISystemArguments.ClientTypeIndex.WebService
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteResult.ErrorMessage, deleteResult.WarningMessage, ignoreWarnings) Then
                    deleteResult.Result = IMethodResult.MethodResultStatus.Succeed
                Else
                    deleteResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return deleteResult
            Case Else
                Dim objectText As String = ClassNameAsWords

                If Len(deleteResult.ErrorMessage) > 0 Then
                    Return deleteResult

                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Succeed)
                End If

                If Len(deleteResult.WarningMessage) > 0 Then
                    Return deleteResult
                End If

                deleteResult.Result = IMethodResult.MethodResultStatus.Succeed
                Return deleteResult
        End Select

    End Function
    ''' <summary>
    ''' Each delete runs on a fresh instance built from mSysArgs alone, without this instance's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New InstoreProductPackedSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Uses a new FilterArguments, so the scope is whatever the default DeletedDate parameter
    ''' admits. No events are broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' No child tables are handled here, so this always reports success. The Try block is there for
    ''' child deletes added inside it.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Succeed)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Instore Product Packed Summary", ex)
        End Try
    End Function

    ''' <summary>
    ''' A new filter carries the default DeletedDate parameter. Under EnforceDelete it is cleared,
    ''' so the delete also reaches rows that already have a deleted date.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
    ''' <summary>
    ''' Deletes all rows under one inward summary, with the scope set by GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByInstoreProductInwardSummaryId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.InstoreProductInwardSummaryId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByPalletLineId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletLineId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Reactivates one row by clearing its DeletedDate and saving it, then passes a cut-off date to
    ''' ReActivateChildRecords. Failures are thrown as InvalidOperationException instead of being
    ''' returned.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If

        ' Works on a separate instance, so this object's own record and flags stay untouched.
        Dim instoreProductPackedSummary As New InstoreProductPackedSummary(mSysArgs, mDbTransaction)
        Dim methodResult As IMethodResult = instoreProductPackedSummary.OpenRecord(value)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Succeed Then
            Throw New InvalidOperationException(methodResult.ErrorMessage)
        End If

        ' The cut-off is taken before the date is cleared and is one minute earlier than it. For a
        ' row deleted at 10:30, children are passed 10:29.
        Dim originalDeletedDate As DateTime = instoreProductPackedSummary.DeletedDate.AddMinutes(-1)

        ' Assigning the empty marker also resets RecordIsDeleted through the DeletedDate setter.
        ' SaveRecord then runs the normal validation and stamp check.
        instoreProductPackedSummary.DeletedDate = Constants.EmptyDateValue
        methodResult = instoreProductPackedSummary.SaveRecord()
        If methodResult.Result <> IMethodResult.MethodResultStatus.Succeed Then
            Throw New InvalidOperationException(methodResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    ''' <summary>
    ''' Left empty, so reactivation affects only this table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub
    ''' <summary>
    ''' Runs the full-column select under the given filter and no ORDER BY. Each row becomes its own
    ''' instance through OpenRecordByDataRow, sharing this instance's transaction.
    ''' </summary>
    Public Overloads Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of InstoreProductPackedSummary)
        Dim listOfInstoreProductPackedSummarys As New List(Of InstoreProductPackedSummary)
        Dim tempTable As DataTable
        Dim tempBusObj As InstoreProductPackedSummary
        Dim tempSelectSql As String = "SELECT  InstoreProductPackedSummaryId, InstoreProductInwardSummaryId, PalletLineId, PackedWeight, PackedQuantity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InstoreProductPackedSummary]"
        Dim tempOrderBySql As String = String.Empty
        Using tempCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, tempSelectSql, tempOrderBySql)
            tempTable = ExecuteDataTable(mSysArgs, mDbTransaction, tempCmd)
        End Using
        For Each dataRow As DataRow In tempTable.Rows
            tempBusObj = New InstoreProductPackedSummary(mSysArgs, mDbTransaction)
            tempBusObj.OpenRecordByDataRow(dataRow)
            listOfInstoreProductPackedSummarys.Add(tempBusObj)
        Next
        Return listOfInstoreProductPackedSummarys
    End Function
    Public Function InstoreProductPackedSummarys() As IQueryable(Of InstoreProductPackedSummary)
        Return InstoreProductPackedSummarys(New FilterArguments)
    End Function
    ''' <summary>
    ''' Uses the same query and wrapping as ListByFilterArguments, so the overloads and the
    ''' By-helpers below return the same rows for the same filter.
    ''' </summary>
    Private Function InstoreProductPackedSummarys(filterArgs As IFilterArguments) As IQueryable(Of InstoreProductPackedSummary)
        Dim listOfInstoreProductPackedSummarys As New List(Of InstoreProductPackedSummary)
        Dim tempTable As DataTable
        Dim tempBusObj As InstoreProductPackedSummary
        Dim tempSelectSql As String = "SELECT  InstoreProductPackedSummaryId, InstoreProductInwardSummaryId, PalletLineId, PackedWeight, PackedQuantity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InstoreProductPackedSummary]"
        Dim tempOrderBySql As String = String.Empty
        Using tempCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, tempSelectSql, tempOrderBySql)
            tempTable = ExecuteDataTable(mSysArgs, mDbTransaction, tempCmd)
        End Using
        For Each dataRow As DataRow In tempTable.Rows
            tempBusObj = New InstoreProductPackedSummary(mSysArgs, mDbTransaction)
            tempBusObj.OpenRecordByDataRow(dataRow)
            listOfInstoreProductPackedSummarys.Add(tempBusObj)
        Next
        ' The result is an in-memory IQueryable over the loaded array, so LINQ applied to it runs
        ' locally, not in SQL.
        Return listOfInstoreProductPackedSummarys.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Service clients get the provider's table. Locally, only an empty OptionalStringArgument is
    ''' supported, and any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DynamicService, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectSql, orderBySql, additionalJoinTable As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        additionalJoinTable = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The filter is turned into extra WHERE text and also passed along itself, so
                ' CreateCommand can bind its parameters.
                Dim additionalWhereCriteria As String = CreateWhereFromArrayList(filterArgs)
                Using tempCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, additionalWhereCriteria, orderBySql, additionalJoinTable)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, tempCmd)
                End Using
        End Select
    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns id and label pairs for combo boxes, ordered by InwardsReceiptId. Only an empty
    ''' OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim selectSql, orderBySql, additionalJoinTable As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                additionalJoinTable = ""
                orderBySql = ""
                ' A LEFT OUTER JOIN is used, so a row whose inward summary is missing still
                ' appears, with a null label.
                selectSql = "SELECT  [dbo].[InstoreProductPackedSummary].InstoreProductPackedSummaryId As [ID], [dbo].[InstoreProductInwardSummary].InwardsReceiptId AS [Instore Product Inward Summary] FROM [dbo].[InstoreProductPackedSummary]  LEFT OUTER JOIN [dbo].[InstoreProductInwardSummary] ON [dbo].[InstoreProductPackedSummary].InstoreProductInwardSummaryId = [dbo].[InstoreProductInwardSummary].InstoreProductInwardSummaryId"
                ' This assignment replaces the empty ORDER BY set two lines above.
                orderBySql = " ORDER BY dbo.InstoreProductInwardSummary.InwardsReceiptId ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim additionalWhereCriteria As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, additionalWhereCriteria, orderBySql, additionalJoinTable)
    End Function

    ''' <summary>
    ''' Starts from an empty field list, so which columns decide uniqueness depends on what
    ''' GetMappedFieldNames returns for it.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim uniqueFields() As String = {}
        uniqueFields = GetMappedFieldNames(uniqueFields)

        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)

    End Function
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function
    ''' <summary>
    ''' A null filter is replaced by a new one, which carries the default DeletedDate parameter. The
    ''' caller's ORDER BY text is passed through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim selectSql, additionalJoinTable As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Both joins are INNER, so rows whose inward summary or pallet line is missing are
                ' left out. Both parent ids are returned next to their display columns.
                selectSql = "SELECT [dbo].[InstoreProductPackedSummary].InstoreProductPackedSummaryId AS [ID], dbo.InstoreProductInwardSummary.InstoreProductInwardSummaryId, dbo.InstoreProductInwardSummary.InwardsReceiptId AS [Instore Product Inward Summary], dbo.PalletLine.PalletLineId, dbo.PalletLine.PalletId AS [Pallet Line], [dbo].[InstoreProductPackedSummary].PackedWeight AS [Packed Weight], [dbo].[InstoreProductPackedSummary].PackedQuantity AS [Packed Quantity], [dbo].[InstoreProductPackedSummary].DeletedDate AS [Deleted Date], [dbo].[InstoreProductPackedSummary].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[InstoreProductPackedSummary]  INNER JOIN dbo.InstoreProductInwardSummary ON [dbo].[InstoreProductPackedSummary].[InstoreProductInwardSummaryId] = dbo.InstoreProductInwardSummary.[InstoreProductInwardSummaryId] INNER JOIN dbo.PalletLine ON [dbo].[InstoreProductPackedSummary].[PalletLineId] = dbo.PalletLine.[PalletLineId]"
                additionalJoinTable = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim additionalWhereCriteria As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, additionalWhereCriteria, orderBySql, additionalJoinTable)
    End Function

    ''' <summary>
    ''' The local path supports no fetch names yet, so any name throws NotImplementedException.
    ''' Service clients delegate to the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DynamicService, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    ' Add your case here for fetching data in multiple tables for this object

                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally, no method names are supported: the call returns False and explains why in errmsg
    ''' instead of throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DynamicService, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    ' Add your case here for methods not implemented on the server
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' The DataSet overload behaves the same way: unsupported names return False and set errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DynamicService, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    ' Add your case here for fetching data in multiple tables for this object - see FetchDataSet above

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Passes Nothing as the filter, so the query runs with whatever CreateCommand does when no
    ''' filter is given.
    ''' </summary>
    Public Function ListAsInstoreProductPackedSummarys() As List(Of InstoreProductPackedSummary)
        Return ListAsInstoreProductPackedSummarys(Nothing)
    End Function
    Private Function ListAsInstoreProductPackedSummarys(filterArgs As IFilterArguments) As List(Of InstoreProductPackedSummary)
        Dim listOfInstoreProductPackedSummarys As New List(Of InstoreProductPackedSummary)
        Dim tempTable As DataTable
        Dim tempBusObj As InstoreProductPackedSummary
        Dim tempSelectSql As String = "SELECT  InstoreProductPackedSummaryId, InstoreProductInwardSummaryId, PalletLineId, PackedWeight, PackedQuantity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InstoreProductPackedSummary]"
        Dim tempOrderBySql As String = String.Empty
        Using tempCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, tempSelectSql, tempOrderBySql)
            tempTable = ExecuteDataTable(mSysArgs, mDbTransaction, tempCmd)
        End Using
        For Each dataRow As DataRow In tempTable.Rows
            tempBusObj = New InstoreProductPackedSummary(mSysArgs, mDbTransaction)
            tempBusObj.OpenRecordByDataRow(dataRow)
            listOfInstoreProductPackedSummarys.Add(tempBusObj)
        Next
        Return listOfInstoreProductPackedSummarys
    End Function
    ''' <summary>
    ''' The columns come from FetchListWithProperties, so each instance is built only from the
    ''' properties named in propertyList.
    ''' </summary>
    Public Function ListAsInstoreProductPackedSummarysWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of InstoreProductPackedSummary)
        Dim listOfInstoreProductPackedSummarys As New List(Of InstoreProductPackedSummary)
        Dim tempTable As DataTable = FetchListWithProperties(filterArgs, propertyList)
        Dim tempBusObj As InstoreProductPackedSummary
        For Each dataRow As DataRow In tempTable.Rows
            tempBusObj = New InstoreProductPackedSummary(mSysArgs, mDbTransaction)
            tempBusObj.OpenRecordByDataRow(dataRow)
            listOfInstoreProductPackedSummarys.Add(tempBusObj)
        Next
        Return listOfInstoreProductPackedSummarys
    End Function
    ''' <summary>
    ''' Each By-helper builds a fresh filter, sets the key, and sets DeletedDate with the "&gt;="
    ''' operator. Only rows whose DeletedDate is on or after the given date match, for example only
    ''' live rows when the empty marker is passed.
    ''' </summary>
    Public Function InstoreProductPackedSummarysByInstoreProductInwardSummaryId(value As Integer, deletedDate As Date) As IQueryable(Of InstoreProductPackedSummary)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InstoreProductInwardSummaryId = value
        End With
        Return InstoreProductPackedSummarys(filterArgs)
    End Function
    Public Function ListAsDataTableByInstoreProductInwardSummaryId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InstoreProductInwardSummaryId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsInstoreProductPackedSummarysByInstoreProductInwardSummaryId(value As Integer, deletedDate As Date) As List(Of InstoreProductPackedSummary)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InstoreProductInwardSummaryId = value
        End With
        Return ListAsInstoreProductPackedSummarys(filterArgs)
    End Function
    Public Function FetchListForComboControlByInstoreProductInwardSummaryId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InstoreProductInwardSummaryId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function InstoreProductPackedSummarysByPalletLineId(value As Integer, deletedDate As Date) As IQueryable(Of InstoreProductPackedSummary)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletLineId = value
        End With
        Return InstoreProductPackedSummarys(filterArgs)
    End Function
    Public Function ListAsDataTableByPalletLineId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletLineId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsInstoreProductPackedSummarysByPalletLineId(value As Integer, deletedDate As Date) As List(Of InstoreProductPackedSummary)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletLineId = value
        End With
        Return ListAsInstoreProductPackedSummarys(filterArgs)
    End Function
    Public Function FetchListForComboControlByPalletLineId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletLineId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function InstoreProductPackedSummarysByDeletedDate(value As Date) As IQueryable(Of InstoreProductPackedSummary)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return InstoreProductPackedSummarys(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsInstoreProductPackedSummarysByDeletedDate(value As Date) As List(Of InstoreProductPackedSummary)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsInstoreProductPackedSummarys(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' The counts use the same key and DeletedDate filters as the list helpers, so a count matches
    ''' the length of the corresponding list.
    ''' </summary>
    Public Function RecordCountByInstoreProductInwardSummaryId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InstoreProductInwardSummaryId = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPalletLineId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletLineId = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)

    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Every constructor path runs this. It sets the readable class name used in messages and marks
    ''' the class as tracking DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Uses the same column list as the list queries and FieldNames.OpenRecordSelect. The column
    ''' order must stay in line with mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Const tempSelectSql As String = "SELECT  InstoreProductPackedSummaryId, InstoreProductInwardSummaryId, PalletLineId, PackedWeight, PackedQuantity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InstoreProductPackedSummary]"
        Return tempSelectSql
    End Function
    ''' <summary>
    ''' Exchanges the row as a dictionary, for example with service calls. The setter reloads the
    ''' row and rebuilds the flags from it.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Creates a row first if none exists, so data can be assigned before AddNew or an
            ' open.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A record arriving with id 57 gets OldId 57 and mbIsNew False, so the next save runs
            ' an UPDATE WHERE id 57. A record with id 0 is treated as new.
            mbIsNew = (CInt(mDataRow("InstoreProductPackedSummaryId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' The schema defaults decide what a fresh row holds: 0 for both id columns and the decimals,
    ''' -1 for PalletLineId, and the empty marker for DeletedDate.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            With .Columns
                Dim dataCol As DataColumn
                dataCol = New DataColumn("InstoreProductPackedSummaryId", GetType(Int32)) : dataCol.DefaultValue = 0 : .Add(dataCol)
                dataCol = New DataColumn(DISPLAY_FIELDNAME, GetType(Int32)) : dataCol.DefaultValue = 0 : .Add(dataCol)
                ' The -1 default is what makes the PalletLine property return a blank object
                ' instead of opening a record.
                dataCol = New DataColumn("PalletLineId", GetType(Int32)) : dataCol.DefaultValue = -1 : .Add(dataCol)
                dataCol = New DataColumn("PackedWeight", GetType(Decimal)) : dataCol.DefaultValue = 0 : .Add(dataCol)
                dataCol = New DataColumn("PackedQuantity", GetType(Decimal)) : dataCol.DefaultValue = 0 : .Add(dataCol)
                dataCol = New DataColumn("DeletedDate", GetType(DateTime)) : dataCol.DefaultValue = Constants.EmptyDateValue : .Add(dataCol)
                ' CreatedDateTime has no default and starts as DBNull until AddNew sets it, which
                ' the CreatedDateTime getter allows for.
                dataCol = New DataColumn("CreatedDateTime", GetType(DateTime)) : .Add(dataCol)
                dataCol = New DataColumn("ConcurTimeStamp", GetType(Byte())) : dataCol.DefaultValue = Nothing : .Add(dataCol)
            End With
        End With
    End Sub
    ''' <summary>
    ''' Typed filter builder for this table. Each property getter reads a stored filter value and
    ''' returns 0 or Nothing when none is set. Each setter records the column, database type, value
    ''' and comparison operator, with "=" as the default operator.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Property Id(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(InstoreProductPackedSummary.TABLE_NAME, "InstoreProductPackedSummaryId", 0)
            End Get
            Set(value As Int32)
                SetFilter(InstoreProductPackedSummary.TABLE_NAME, "InstoreProductPackedSummaryId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property InstoreProductInwardSummaryId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(InstoreProductPackedSummary.TABLE_NAME, InstoreProductPackedSummary.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Int32)
                SetFilter(InstoreProductPackedSummary.TABLE_NAME, InstoreProductPackedSummary.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PalletLineId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(InstoreProductPackedSummary.TABLE_NAME, "PalletLineId", 0)
            End Get
            Set(value As Int32)
                SetFilter(InstoreProductPackedSummary.TABLE_NAME, "PalletLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PackedWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(InstoreProductPackedSummary.TABLE_NAME, "PackedWeight", 0)
            End Get
            Set(value As Decimal)
                SetFilter(InstoreProductPackedSummary.TABLE_NAME, "PackedWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PackedQuantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(InstoreProductPackedSummary.TABLE_NAME, "PackedQuantity", 0)
            End Get
            Set(value As Decimal)
                SetFilter(InstoreProductPackedSummary.TABLE_NAME, "PackedQuantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(InstoreProductPackedSummary.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(InstoreProductPackedSummary.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets the lower and upper DeletedDate bounds in one call through SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(InstoreProductPackedSummary.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(InstoreProductPackedSummary.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(InstoreProductPackedSummary.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(InstoreProductPackedSummary.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(InstoreProductPackedSummary.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(InstoreProductPackedSummary.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Each new filter starts with the default DeletedDate parameter. Callers that call
        ''' ClearFilterParameters drop it and so also match rows that carry a deleted date.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(InstoreProductPackedSummary.TABLE_NAME, "DeletedDate")
        End Sub
    End Class
    ''' <summary>
    ''' Column-name constants. Id and InstoreProductPackedSummaryId hold the same text, and ToArray
    ''' lists that column once.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "InstoreProductPackedSummaryId"
        Public Const InstoreProductPackedSummaryId As String = "InstoreProductPackedSummaryId"
        Public Const InstoreProductInwardSummaryId As String = "InstoreProductInwardSummaryId"
        Public Const PalletLineId As String = "PalletLineId"
        Public Const PackedWeight As String = "PackedWeight"
        Public Const PackedQuantity As String = "PackedQuantity"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Holds the same select text as GetOpenRecordSelect and the list queries, so a column
        ''' change must be made in every copy.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InstoreProductPackedSummaryId, InstoreProductInwardSummaryId, PalletLineId, PackedWeight, PackedQuantity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InstoreProductPackedSummary]"
        Public Shared Function ToArray() As String()

            ' The order matches both the SELECT lists and mDataTableInit. InitDataRow and
            ' GetFieldNames both use this array.
            ToArray = {
                FieldNames.InstoreProductPackedSummaryId _
                , FieldNames.InstoreProductInwardSummaryId _
                , FieldNames.PalletLineId _
                , FieldNames.PackedWeight _
                , FieldNames.PackedQuantity _
                , FieldNames.DeletedDate _
                , FieldNames.CreatedDateTime _
                , FieldNames.ConcurTimeStamp _
            }
        End Function
    End Class

End Class
