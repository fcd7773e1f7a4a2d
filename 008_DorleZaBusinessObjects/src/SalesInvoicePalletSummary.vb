' Maps one row of the SalesInvoicePalletSummary table (a sales invoice, a pallet type, a quantity,
' a charge rate, a deleted date, a creation time and a concurrency stamp) onto a single DataRow
' held in mDataRow, and exposes it through typed properties. Nearly every data operation first
' branches on mSysArgs.ClientType: Web and WebServices clients hand the whole object to
' mSysArgs.DalvaVanProvider, while other clients build SQL here and run it through the Data
' helpers inside mDbTransaction. A save validates the row and checks the concurrency stamp, builds
' an insert or update batch, reads the new ID and stamp back from output parameters, then audits,
' accepts changes and broadcasts. The nested FilterArguments class turns property assignments into
' query filters, and FieldNames supplies the column names used by every SQL string, data column
' and filter.
Imports System.Text
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Business object for one pallet line of a sales invoice; mDataRow, mDataTable, mSysArgs, mDb,
''' mDbTransaction, OldId, mbIsNew and the audit and broadcast helpers are inherited from
''' BaseBusinessClass, and the methods below keep OldId and mbIsNew in step with the row so that
''' saves choose insert or update correctly.
''' </summary>
<DataContract()> Public Class SalesInvoicePalletSummary
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Same column text as FieldNames.SalesInvoiceId, so it serves as the find and display member
    ''' and also as the DataRow key and SQL parameter name behind the SalesInvoiceId property.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SalesInvoiceID"
    Public Const ClassNameToText As String = "Sales Invoice Pallet Summary"
    Public Const TABLE_NAME As String = "[dbo].[SalesInvoicePalletSummary]"

    ''' <summary>
    ''' Used only by the non-web branch of ListAsDataTable, which appends the WHERE built from the
    ''' filters and then LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SalesInvoicePalletSummaryID, SalesInvoiceID As [Sales Invoice] FROM [dbo].[SalesInvoicePalletSummary]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SalesInvoiceID"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New SalesInvoicePalletSummary.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name from a filter expression into its database column, so "Quantity"
    ''' gives "Quantity" and "SalesInvoiceId" gives "SalesInvoiceID"; navigation properties such as
    ''' SalesInvoice or PalletType, and any other name not listed, raise NotSupportedException
    ''' rather than producing an invalid column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return SalesInvoicePalletSummary.FieldNames.Id
            Case "SalesInvoiceId"
                Return SalesInvoicePalletSummary.DISPLAY_FIELDNAME
            Case "PalletTypeId"
                Return SalesInvoicePalletSummary.FieldNames.PalletTypeId
            Case "Quantity"
                Return SalesInvoicePalletSummary.FieldNames.Quantity
            Case "ChargeRate"
                Return SalesInvoicePalletSummary.FieldNames.ChargeRate
            Case "DeletedDate"
                Return SalesInvoicePalletSummary.FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return SalesInvoicePalletSummary.FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return SalesInvoicePalletSummary.FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region "Backwards Compatible Properties"

    ''' <summary>
    ''' Returns False, so callers that check this flag do not build a generic editing screen for
    ''' this class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get

            Return False

        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so a list or combo that shows the object as text shows the
    ''' sales invoice id.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return UniqueDescription

    End Function

    ''' <summary>
    ''' The builder is new and empty, so the separator step is skipped and the result is the invoice
    ''' id alone; for example SalesInvoiceId 1042 gives "1042".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get

            Dim sbIdentity As New System.Text.StringBuilder

            If sbIdentity.Length > 0 Then
                sbIdentity.Append(", ")
            End If
            sbIdentity.Append(SalesInvoiceId.ToString)

            Return sbIdentity.ToString()

        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both name the SalesInvoiceID column, while ValueMember and
    ''' PrimaryKeyFieldName name the row's own ID column, so bound lists show the invoice id but
    ''' store the summary id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get

            Return DISPLAY_FIELDNAME

        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get

            Return FieldNames.Id

        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get

            Return FieldNames.Id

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

#End Region

#Region "DataBase Field Properties"

    ''' <summary>
    ''' Typed as Object so it can carry DBNull; reading a DBNull ID yields 0, which OpenRecord and
    ''' DeleteRecord treat as "not specified", and assigning Nothing or DBNull stores DBNull instead
    ''' of throwing.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal value As Object)
            If (value IsNot Nothing AndAlso IsDBNull(value) = False) Then
                mDataRow(FieldNames.Id) = value
            Else
                mDataRow(FieldNames.Id) = DBNull.Value
            End If
        End Set
    End Property

    <DisplayName("Sales Invoice"),
     RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
     Required(ErrorMessage:="Sales Invoice is required"),
     UIHint("DDLSalesInvoices"),
     RadListFilter(True)>
    Public Property SalesInvoiceId As Integer
        Get
            ' Reads straight from the row; a column added by mDataTableInit defaults to 0, so a
            ' freshly added record reads 0 until an invoice is assigned, and ValidateRecord
            ' rejects that 0.
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Cached related invoice; it is built once and reused, and reopened only when the cached ID
    ''' stops matching SalesInvoiceId.
    ''' </summary>
    Private _salesInvoice As SalesInvoice
    ''' <summary>
    ''' Lazily opens the related invoice on the same system arguments and transaction, so reads take
    ''' part in the caller's transaction; AddNew gives the fresh instance a blank row so its ID can
    ''' be compared before any database read, and a matching ID returns the cache without a query.
    ''' </summary>
    Public ReadOnly Property SalesInvoice As SalesInvoice
        Get
            If _salesInvoice Is Nothing Then
                _salesInvoice = New SalesInvoice(mSysArgs, mDbTransaction)
                _salesInvoice.AddNew()
            End If
            With _salesInvoice
                ' After SalesInvoiceId is changed, for example from 5 to 9, the cached invoice
                ' still reports 5, so this comparison makes the next read open invoice 9.
                If CInt(.ID) <> SalesInvoiceId Then
                    If SalesInvoiceId = -1 Then
                        .AddNew() ' This case probably never happens but had to account for it.
                    Else
                        Dim objectResult As IMethodResult = .OpenRecord(SalesInvoiceId)
                        If objectResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                            ' The cache is cleared before the throw so the next read starts over
                            ' with a new instance; the message can still use .ClassNameAsWords
                            ' because the With block keeps its own reference to the object it
                            ' began with.
                            _salesInvoice = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objectResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _salesInvoice
        End Get
    End Property

    <DisplayName("Pallet Type"),
     RadPropertyKey(TABLE_NAME, FieldNames.PalletTypeId),
     Required(ErrorMessage:="Pallet Type is required"),
     UIHint("DDLPalletTypes"),
     RadListFilter(True)>
    Public Property PalletTypeId As Integer
        Get
            ' Direct cast from the row; a new row holds the column default of -1, which the
            ' PalletType property below turns into a blank pallet type without a database read.
            Return CType(mDataRow(FieldNames.PalletTypeId), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.PalletTypeId) = value
        End Set
    End Property
    ''' <summary>
    ''' Cached related pallet type, kept and refreshed on the same rules as the cached invoice
    ''' above.
    ''' </summary>
    Private _palletType As PalletType
    ''' <summary>
    ''' Works the same way as SalesInvoice: build once inside the same transaction, compare IDs, and
    ''' on a mismatch either reset to a blank record for -1 or open the record and throw
    ''' ApplicationException with a cleared cache if the open fails.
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
                        .AddNew() ' This case probably never happens but had to account for it.
                    Else
                        Dim objectResult As IMethodResult = .OpenRecord(PalletTypeId)
                        If objectResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                            _palletType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objectResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletType
        End Get
    End Property

    <DisplayName("Quantity"),
     RadPropertyKey(TABLE_NAME, FieldNames.Quantity),
     Required(ErrorMessage:="Quantity is required")>
    Public Property Quantity As Integer
        Get
            ' Plain integer column with a default of 0; no range check is made here or in
            ' ValidateRecord, so zero and negative quantities are saved as given.
            Return CType(mDataRow(FieldNames.Quantity), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.Quantity) = value
        End Set
    End Property

    <DisplayName("Charge Rate"),
     RadPropertyKey(TABLE_NAME, FieldNames.ChargeRate),
     StringLength(12),
     Required(ErrorMessage:="Charge Rate is required")>
    Public Property ChargeRate As Decimal
        Get
            ' Stored as Decimal in the row and sent as DbType.Decimal in
            ' SaveRecordDbCommandCreateAddParameters.
            Return CType(mDataRow(FieldNames.ChargeRate), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(FieldNames.ChargeRate) = value
        End Set
    End Property

    <DisplayName("Deleted Date"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    Public Property DeletedDate As Date
        Get
            ' Always holds a value for rows built from mDataTable, because AddNew and the column
            ' default both fill it with Constants.EmptyDateValue.
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue is folded into the empty marker so that both mean "not deleted";
            ' RecordIsDeleted is then derived from the stored value, so assigning any other date,
            ' for example today, flags the record as deleted.
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only in this class: AddNew stamps the local time, but the insert command built here
    ''' does not send this column to the database.
    ''' </summary>
    <DisplayName("Created Date Time"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' A row that has not been through AddNew or a database load has DBNull here, because
            ' this column has no default, and the getter reports that as Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version for optimistic concurrency; SaveRecord refreshes it after every successful
    ''' write, and the update command both compares it in its WHERE clause and reads the new value
    ''' back.
    ''' </summary>
    <DisplayName("Concur Time Stamp"),
     RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
     UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' DBNull becomes Nothing, which on an insert is harmless because the stamp parameter
            ' is output-only there.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
#End Region

#Region "Class Methods"

    ''' <summary>
    ''' Order matters: the flags are reset first, then a fresh row replaces any earlier one, and
    ''' only then are CreatedDateTime and DeletedDate written into that new row; OldId is zeroed so
    ''' that a later update or timestamp check cannot point at a previously opened record.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        ' <Start Code Here For Standard Properties Overridden In This Class>
        RecordIsDeleted = False
        ' </Your Code Must Be Added Between Code Comments>
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Resets this object for insertion of a new record 
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        ' Keeps every field of the current row but marks it new with ID 0, so the next SaveRecord
        ' inserts a copy; the copied ConcurTimeStamp is ignored there because the insert sends the
        ' stamp as output only.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.Id) = 0
    End Sub

    ''' <summary>
    ''' Checks to see if at least one record exists with the specified filters
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks>Delegates call to base</remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' Overridden only to delegate; the base class builds and runs the existence query from the
        ' filter arguments.
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks to see if at least one record exists with the specified value for the ID
    ''' </summary>
    ''' <param name="value">Sales Invoice Pallet Summary ID</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' DBNull means no ID, so nothing can match; any other value is converted to Integer, and
        ' CType(Nothing, Integer) gives 0 in Visual Basic, so Nothing searches for ID 0.
        If IsDBNull(value) Then Return False

        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CType(value, Integer)
        End With
        ' Calls the filter overload, which the base class answers, so both overloads share one
        ' query path.
        Return Me.RecordExists(filterArgs)

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies an empty row with this class's columns and defaults from
        ' mDataTableInit, which the base overload uses as the template together with the field
        ' list.
        Dim newRow As DataRow = New SalesInvoicePalletSummary(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer

        ' Fixes the generic base lookup to an Integer ID for this table.
        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    Public Overrides Function GetFieldNames() As String()
        ' Returns a new array from FieldNames.ToArray, in the same order as the columns created by
        ' mDataTableInit.
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Opens the record with a Sales Invoice Pallet Summary ID that matches the argument. 
    ''' </summary>
    ''' <param name="value">Sales Invoice Pallet Summary ID value</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' Fails fast without a query when no ID is given; CInt also turns Nothing into 0, so
        ' Nothing fails here too, while a non-numeric string throws InvalidCastException.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")

        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CType(value, Integer)
        End With

        ' The base method runs the select from GetOpenRecordSelect with these filters and fills
        ' mDataRow from the result.
        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Opens the record matching the filter arguments.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>MethodResult</returns>
    ''' <remarks>Delegates call to base</remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        ' Calls the base overload, which decides whether events are broadcast before reaching the
        ' overload below.
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Returns a result object instead of throwing for validation, concurrency and database errors;
    ''' the saveAction is fixed from mbIsNew before anything runs, so a successful insert is
    ''' broadcast and audited as added even though mbIsNew is cleared afterwards.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim objectResult As IMethodResult
        Dim saveAction As IObjectEvents.zalbeRexAction
        Dim objectResultDB As IMethodResult = New MethodResult
        If mbIsNew = True Then
            saveAction = IObjectEvents.zalbeRexAction.added
        Else
            saveAction = IObjectEvents.zalbeRexAction.modified
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebServices, ISystemArguments.ClientTypeIndex.Web

                Dim saveResults As IMethodResult = New MethodResult
                ' The provider performs the save remotely and fills the error text through the
                ' ByRef ErrorMessage; no local validation or timestamp check happens on this path,
                ' and any failure is reported as UnMapped.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResults.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Me.Broadcast(saveAction, Me.ID)
                    End If
                    saveResults.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    saveResults.Result = IMethodResult.MethodResultStatus.UnMapped
                End If
                objectResult = saveResults

            Case Else

                ' Cleared first so that callers see True only when the update just below matched
                ' no row.
                ReOpenRequired = False
                ' Field rules come first, then the stamp check adds to the same list, so one
                ' result can carry both kinds of error and nothing is written while the list is
                ' non-empty.
                Dim validateErrors As List(Of IValidateRecordResult) = ValidateRecord()

                ValidateRecordUsingDatabase(validateErrors)

                If validateErrors.Count > 0 Then
                    objectResult = New MethodResult(validateErrors)
                ElseIf Not HasChanges() Then
                    'No Changes - Allow as is
                    objectResult = New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
                Else
                    Try
                        Dim dbCommand As DbCommand
                        dbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' A row count of 0 means the WHERE on ID and stamp matched nothing,
                        ' usually because another save changed the stamp; this returns at once,
                        ' skipping the read-back, audit and broadcast, and leaves mbIsNew and
                        ' OldId unchanged.
                        If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsUpdated)
                        Else
                            If mbIsNew Then
                                ' On insert the ReturnId output parameter carries
                                ' SCOPE_IDENTITY(), so the in-memory row gets the database ID
                                ' before the audit and broadcast use Me.ID.
                                mDataRow(FieldNames.Id) = CType(mDb.GetParameterValue(dbCommand, "ReturnId"), Integer)
                            End If

                            ' if there is no timestamp field then trying to get one of the non-existent fields will make the program crash
                            If FieldNames.ConcurTimeStamp.Length > 0 Then
                                ' Storing the fresh stamp is what lets the next update of this
                                ' object match its WHERE clause; without it a second save would
                                ' report NoRecordsUpdated.
                                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, FieldNames.ConcurTimeStamp)
                            End If

                            ' The audit runs before AcceptChanges, while the row still carries its
                            ' change state.
                            Me.SaveRecordAudit(saveAction)

                            ' Marks the row as unchanged so a repeated SaveRecord with no edits
                            ' takes the "No Changes" branch above.
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then
                                Me.Broadcast(saveAction, Me.ID)
                            End If
                            ' OldId follows the saved ID so the next update's WhereId and the
                            ' timestamp check target this record; for example after inserting ID
                            ' 57, OldId becomes 57 and mbIsNew False, so the next save is an
                            ' update of row 57.
                            OldId = Me.ID
                            mbIsNew = False

                            objectResultDB.Result = IMethodResult.MethodResultStatus.Succeeded
                        End If

                    Catch ex As Exception
                        ' Any exception, including one from building the command, is turned into a
                        ' failed result rather than rethrown; mbIsNew and OldId keep their
                        ' previous values, so retrying performs the same action.
                        objectResultDB = New MethodResult("Error Saving " & "Sales Invoice Pallet Summary", ex)
                    End Try
                    objectResult = objectResultDB
                End If


        End Select

        Return objectResult

    End Function

    ''' <summary>
    ''' Brings the pallet types linked to one sales invoice (parentId) in line with a checked list:
    ''' each checked value gains a row if none exists and each unchecked value loses its existing
    ''' rows. Me is used as the working record, so its current row is replaced, and processing stops
    ''' at the first failure, leaving rows already handled in this call as they are.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object,
                         checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServices, ISystemArguments.ClientTypeIndex.Web
                Dim methodResult As IMethodResult = New MethodResult
                ' Remote clients pass the whole request to the provider, which reports errors
                ' through methodResult.ErrorMessage.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) = True Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.UnMapped
                End If
                Return methodResult
            Case Else
                ' CType throws if parentId cannot be converted to Integer, before any row is
                ' touched.
                Dim parentIdNo As Integer = CType(parentId, Integer)
                Dim myFilterArgs As FilterArguments = New FilterArguments
                With myFilterArgs

                    'Now add or delete each checked object values
                    For j = 0 To checkedValues.Length - 1
                        Dim objectIdNo As Integer = CType(checkedValues(j), Integer)

                        ' The same filter object is reused, so it is reset before each pair and
                        ' then holds exactly this invoice and pallet type.
                        .ClearFilterParameters()
                        .SalesInvoiceId = parentIdNo
                        .PalletTypeId = objectIdNo
                        If Not RecordExists(myFilterArgs) Then
                            ' New link rows keep the column defaults for Quantity (0) and
                            ' ChargeRate (0); only the two keys are set before saving without
                            ' broadcasting.
                            Me.AddNew()
                            Me.SalesInvoiceId = parentIdNo
                            Me.PalletTypeId = objectIdNo
                            Dim result As IMethodResult = Me.SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                                Return result
                            End If
                        End If
                    Next

                    For j = 0 To unCheckedValues.Length - 1
                        Dim objectIdNo As Integer = CType(unCheckedValues(j), Integer)

                        .ClearFilterParameters()
                        .SalesInvoiceId = parentIdNo
                        .PalletTypeId = objectIdNo
                        If RecordExists(myFilterArgs) Then
                            ' Set before deleting and not reset afterwards, so it stays True on
                            ' this object for later calls such as GetDeleteFilterArguments and
                            ' DeleteRecord.
                            EnforceDelete = True
                            ' Deletes every row matching this invoice and pallet type pair,
                            ' without broadcasting and while ignoring warnings.
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(myFilterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                                Return result
                            End If
                        End If
                    Next

                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
        End Select

    End Function

#Region "Save Record"

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            ' Overridden only to delegate; SaveRecord relies on it to skip writes when nothing
            ' changed.
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The insert or update text is chosen from mbIsNew while the stamp's direction is chosen from
    ''' bIsInsert; SaveRecord passes mbIsNew for both, so they agree for calls from there.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function

    ''' <summary>
    ''' Builds a two-statement batch: the INSERT of the five writable columns, then a SELECT that
    ''' returns the new identity and the stamp generated for it; ID, CreatedDateTime and
    ''' ConcurTimeStamp are not sent in the insert.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim myDbCommand As DbCommand
        Dim sbFields As New System.Text.StringBuilder

        sbFields.Append("INSERT INTO " & TABLE_NAME & "(")
        sbFields.Append(DISPLAY_FIELDNAME)
        sbFields.Append(", " & FieldNames.PalletTypeId)
        sbFields.Append(", " & FieldNames.Quantity)
        sbFields.Append(", " & FieldNames.ChargeRate)
        sbFields.Append(", " & FieldNames.DeletedDate)
        sbFields.Append(") VALUES(")
        ' Parameter names are built from the same constants as the column names, which is what
        ' lets SaveRecordDbCommandCreateAddParameters bind them, for example @PalletTypeID for
        ' PalletTypeID.
        sbFields.Append(" @" & DISPLAY_FIELDNAME)
        sbFields.Append(", @" & FieldNames.PalletTypeId)
        sbFields.Append(", @" & FieldNames.Quantity)
        sbFields.Append(", @" & FieldNames.ChargeRate)
        sbFields.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY() returns the identity created in this batch's scope, so an identity
        ' created by other statements outside that scope does not affect ReturnId, and the stamp
        ' is read from the row just inserted.
        sbFields.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE SalesInvoicePalletSummaryID= SCOPE_IDENTITY()")

        myDbCommand = myDb.GetSqlStringCommand(sbFields.ToString)
        Return myDbCommand

    End Function

    ''' <summary>
    ''' The SET list comes from the base helper SaveRecordUpdateSQLGet; the WHERE requires both the
    ''' OldId and the stamp held in memory, so a row saved by someone else since it was read is left
    ''' untouched and the row count reaches SaveRecord as 0.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim myDbCommand As DbCommand
        Dim sbFields As New System.Text.StringBuilder

        sbFields.Append("UPDATE " & TABLE_NAME & " SET ")
        sbFields.Append(SaveRecordUpdateSQLGet())
        sbFields.Append(" WHERE SalesInvoicePalletSummaryID = @" & "WhereId" & " AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        ' ReturnId is simply set to WhereId on update, and the stamp written by this update is
        ' read back into the InputOutput parameter.
        sbFields.Append("; SELECT @" & "ReturnId" & "=@" & "WhereId" & ", @" & FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE SalesInvoicePalletSummaryID=@" & "WhereId")


        myDbCommand = myDb.GetSqlStringCommand(sbFields.ToString)
        ' WhereId comes from OldId rather than ID, so the update targets the record as it was
        ' opened or last saved.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds the five column values plus the stamp and ReturnId parameters; the command must really
    ''' be a SqlCommand, because the stamp parameter is added through a cast to SqlCommand, which
    ''' throws InvalidCastException for any other provider.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, SalesInvoiceId)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletTypeId, DbType.Int32, PalletTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.Quantity, DbType.Int32, Quantity)
        myDb.AddInParameter(myDbCommand, FieldNames.ChargeRate, DbType.Decimal, ChargeRate)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' Declared as a fixed 14-byte binary parameter so the same parameter can both carry the
        ' current stamp in and bring the new one out.
        Dim bytesParam As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert there is no previous stamp, so the parameter only receives the value
            ' selected after the INSERT.
            bytesParam.Direction = ParameterDirection.Output
        Else
            bytesParam.Direction = ParameterDirection.InputOutput
            ' On update the current in-memory stamp is sent for the WHERE comparison and replaced
            ' by the new one on return.
            bytesParam.Value = Me.ConcurTimeStamp
        End If
        ' Read by SaveRecord after an insert to fill the row's ID.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Appends a ConcurTimeStamp error carrying ConcurrencyErrorMessage when the stored stamp no
    ''' longer matches, so the concurrency conflict is reported through the same list as field
    ''' validation errors.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Builds a filter on OldId and the in-memory stamp and lets the base overload decide whether
    ''' that pair still matches a row; using OldId keeps the check on the record as loaded.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CType(Me.OldId, Integer)
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)

    End Function
#End Region

#Region "Delete"

    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) only matches a boxed Integer 0; a value such as 0L or "0" passes on to
        ' OpenRecord, where CInt gives 0 and the open fails instead.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where SalesInvoicePalletSummaryID has not been specified.")
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebServices, ISystemArguments.ClientTypeIndex.Web

                Dim deleteResults As IMethodResult = New MethodResult
                ' The provider performs the checks and the delete; its error text arrives through
                ' the ByRef ErrorMessage, and failure is reported as UnMapped.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, deleteResults.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.deleted, value)
                    End If
                    deleteResults.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    deleteResults.Result = IMethodResult.MethodResultStatus.UnMapped
                End If
                Return deleteResults

            Case Else
                Dim objectResult As IMethodResult
                Try
                    ' Open it first

                    objectResult = Me.OpenRecord(value)
                    ' A record that opens and whose DeletedDate is earlier than the server's
                    ' current date is reported as deleted without running anything, unless
                    ' EnforceDelete is set.
                    If objectResult.Result = IMethodResult.MethodResultStatus.Succeeded AndAlso DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
                    End If
                    If objectResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then Return objectResult

                    ' Check if the record is OK to be deleted
                    objectResult = DeleteRecordOK(value, True)
                    ' Abort if an error or a warning, otherwise you could keep getting prompted by warning messages
                    If objectResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then Return objectResult

                    ' Now try to delete the children matching values for this object, then the object itself
                    objectResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    ' Abort if an error of a warning, otherwise you could keep getting prompted on the parent object warning message
                    If objectResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then Return objectResult

                    Dim filterArgs As FilterArguments = New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = CType(value, Integer)
                    End With

                    ' The base class builds the delete command from the ID filter; the affected
                    ' row count is not checked, so a row removed meanwhile still ends in
                    ' Succeeded.
                    Using dbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    ' Flag, audit and broadcast run only after the command has executed without an
                    ' exception.
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.deleted, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)

                Catch ex As Exception
                    ' See if it matches the Foreign Key Constraint Violation Number
                    If TypeOf ex Is SqlException Then
                        If DirectCast(ex, SqlException).Number = 547 Then
                            ' The SQL Server error text is replaced by the message built by
                            ' CoreApplication.CreateForeignKeyConstraintErrorMessage, with the
                            ' exception attached; every other exception gets the generic message
                            ' below.
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting " & "'" & ClassNameToText & "' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Remote clients let the provider fill the error and warning texts through ByRef arguments;
    ''' locally the result is chosen in a fixed order: any error text first, then ignoreWarnings,
    ''' then any warning text, otherwise success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim objectResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebServices, ISystemArguments.ClientTypeIndex.Web

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, objectResult.ErrorMessage, objectResult.WarningMessage, ignoreWarnings) = True Then
                    objectResult.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    objectResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return objectResult

            Case Else
                Dim sClassNameAsWords As String = ClassNameAsWords
                If Len(objectResult.ErrorMessage) > 0 Then
                    Return objectResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
                ElseIf Len(objectResult.WarningMessage) > 0 Then
                    Return objectResult
                Else
                    objectResult.Result = IMethodResult.MethodResultStatus.Succeeded
                    Return objectResult
                End If
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        ' The base class does the work using a fresh instance built without a transaction, so
        ' those deletes do not run in this object's transaction.
        Return MyBase.DeleteRecordsByIds(New SalesInvoicePalletSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' The new filter still carries the deleted-date parameter that the FilterArguments
        ' constructor adds.
        Dim filterArgs As FilterArguments = New FilterArguments
        ' Meant to delete ALL records so don't specify a filter

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are deleted for this class; the method reports success so DeleteRecord can
    ''' continue.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " + "Sales Invoice Pallet Summary", ex)
        End Try

    End Function

#End Region

#Region "Delete Records"

    ''' <summary>
    ''' Starts from the constructor's default deleted-date parameter, which is cleared only when
    ''' EnforceDelete is set; the callers below then add their key filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim myFilterArgs As FilterArguments = New FilterArguments
        If Me.EnforceDelete Then
            myFilterArgs.ClearFilterParameters()
        End If

        Return myFilterArgs
    End Function

    ''' <summary>
    ''' Deletes every row for one sales invoice through the base filter delete, with the
    ''' EnforceDelete-dependent defaults from GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsBySalesInvoiceId(value As Integer,
                                     bBroadCastEvents As Boolean,
                                     bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .SalesInvoiceId() = value
        End With

        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as the invoice version but keyed on pallet type, so every invoice's row for that pallet
    ''' type is affected.
    ''' </summary>
    Public Function DeleteRecordsByPalletTypeId(value As Integer,
                                     bBroadCastEvents As Boolean,
                                     bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PalletTypeId() = value
        End With

        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "ReActivate Record"

    ''' <summary>
    ''' Works on a separate instance so this object's row and flags are untouched; the stored
    ''' deleted date minus one minute is handed to ReActivateChildRecords, so for example a record
    ''' deleted at 10:30 passes 10:29. Open and save failures are raised as ApplicationException
    ''' with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If FieldNames.DeletedDate.Length <> 0 Then

            Dim aObject As SalesInvoicePalletSummary = New SalesInvoicePalletSummary(mSysArgs, mDbTransaction)
            With aObject
                Dim methodResult As IMethodResult = .OpenRecord(value)
                If methodResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                    Throw New ApplicationException(methodResult.ErrorMessage)
                End If
                Dim originalDeletedDate As Date = .DeletedDate.AddMinutes(-1)
                ' Going through the DeletedDate setter also clears RecordIsDeleted before the
                ' save.
                .DeletedDate = Constants.EmptyDateValue
                methodResult = .SaveRecord
                If methodResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                    Throw New ApplicationException(methodResult.ErrorMessage)
                End If
                Me.ReActivateChildRecords(value, originalDeletedDate)
            End With

        Else
            ' Do nothing. Deleted Date field missing
        End If

    End Sub

    ''' <summary>
    ''' This class has no child records to reactivate, so the call from ReActivateRecord does
    ''' nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#Region "FetchList"


    ''' <summary>
    ''' Uses a new FilterArguments, so the constructor's default deleted-date parameter applies to
    ''' this list.
    ''' </summary>
    Public Function SalesInvoicePalletSummarys() As IQueryable(Of SalesInvoicePalletSummary)
        Return SalesInvoicePalletSummarys(New SalesInvoicePalletSummary.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs one select, turns every returned row into its own instance through OpenRecordByDataRow
    ''' and returns an array-backed IQueryable; later LINQ operators run in memory over the loaded
    ''' objects, not as SQL.
    ''' </summary>
    Private Function SalesInvoicePalletSummarys(ByVal filterArgs As IFilterArguments) As IQueryable(Of SalesInvoicePalletSummary)

        Dim aList As List(Of SalesInvoicePalletSummary) = New List(Of SalesInvoicePalletSummary)
        Dim listDataRow As System.Data.DataTable
        Dim aDataObject As SalesInvoicePalletSummary

        Const TheSelect As String = "SELECT  SalesInvoicePalletSummaryID, SalesInvoiceID, PalletTypeID, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesInvoicePalletSummary]"
        ' Passed empty; Data.CreateCommand receives the filter arguments alongside it.
        Dim theWhere As String = String.Empty

        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, TheSelect, theWhere)
            listDataRow = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each oRow As DataRow In listDataRow.Rows
            aDataObject = New SalesInvoicePalletSummary(mSysArgs, mDbTransaction)
            aDataObject.OpenRecordByDataRow(oRow)
            aList.Add(aDataObject)
        Next

        Return aList.ToArray.AsQueryable()

    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        ' Uses a new FilterArguments, so the constructor's default deleted-date parameter applies
        ' here too.
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim listDataRow As System.Data.DataTable
        Dim sTheSelect, sOrderBySql, sGroupBySql, sTheWhere As String

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebServices, ISystemArguments.ClientTypeIndex.Web

                ' Remote clients get the table straight from the provider, with the same filter
                ' arguments.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                ' Only an empty OptionalStringArgument is handled; Visual Basic compares Nothing
                ' as equal to "", so Nothing also takes this branch, and any other text throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sTheSelect = LIST_SQL
                        sOrderBySql = LIST_SQL_ORDER_BY
                        sGroupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select


                ' The WHERE text comes from the filter arguments and is added to LIST_SQL,
                ' followed by the ORDER BY on SalesInvoiceID.
                sTheWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sTheSelect, sTheWhere, sOrderBySql, sGroupBySql)
                    listDataRow = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

                Return listDataRow

        End Select


    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Builds a two-column ID and label list whose label is the invoice date; the LEFT OUTER JOIN
    ''' keeps summary rows that have no matching invoice, with a null label. sOrderBySql is assigned
    ''' twice and the date ordering set second is the one used.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim sTheSelect, sOrderBySql, sGroupBySql, sTheWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBySql = ""
                sOrderBySql = ""
                sTheSelect = "SELECT  " & TABLE_NAME & ".SalesInvoicePalletSummaryID As [ID], [dbo].[SalesInvoice].SalesInvoiceDate AS [Sales Invoice] FROM " & TABLE_NAME & _
                    "  LEFT OUTER JOIN [dbo].[SalesInvoice] ON " & TABLE_NAME & ".SalesInvoiceID = [dbo].[SalesInvoice].SalesInvioceID"
                sOrderBySql = " ORDER BY dbo.SalesInvoice.SalesInvoiceDate ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        sTheWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload runs the assembled select, WHERE, ORDER BY and GROUP BY.
        Return FetchListForComboControl(filterArgs, sTheSelect, sTheWhere, sOrderBySql, sGroupBySql)

    End Function

    ''' <summary>
    ''' GetMappedFieldNames supplies the field list, and the row is tested for uniqueness against
    ''' the other rows of the given table on those fields only.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim sFields() As String = {}
        sFields = GetMappedFieldNames(sFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, sFields)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, leaving ordering to the base FetchList.
    ''' </summary>
    Public Overloads Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    ''' <summary>
    ''' Nothing is replaced by a new FilterArguments, which brings the default deleted-date
    ''' parameter; the INNER JOINs drop any summary row whose invoice or pallet type is missing, and
    ''' the caller's orderBySql is passed through unchanged.
    ''' </summary>
    Public Overloads Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sTheSelect, sGroupBySql, sTheWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sTheSelect = "SELECT " & TABLE_NAME & ".SalesInvoicePalletSummaryID AS [ID], [dbo].[SalesInvoice].SalesInvoiceDate, [dbo].[SalesInvoice].SalesInvoiceDate AS [Sales Invoice]" & _
                ", [dbo].[PalletType].PalletTypeID, [dbo].[PalletType].PalletTypeDescription AS [Pallet Type]" & _
                ", " & TABLE_NAME & "." & FieldNames.Quantity & " AS [Quantity]" & _
                ", " & TABLE_NAME & "." & FieldNames.ChargeRate & " AS [Charge Rate]" & _
                ", " & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date]" & _
                ", " & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] FROM " & TABLE_NAME & _
                  "  INNER JOIN dbo.[SalesInvoice] ON " & TABLE_NAME & ".[" & FieldNames.SalesInvoiceId & "] = " & "dbo.[SalesInvoice]" & ".[SalesInvioceID]" & _
                  " INNER JOIN dbo.[PalletType] ON " & TABLE_NAME & ".[" & FieldNames.PalletTypeId & "] = " & "dbo.[PalletType]" & ".[PalletTypeID]"
                sGroupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sTheWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sTheSelect, sTheWhere, orderBySql, sGroupBySql)

    End Function

#End Region

#Region "FetchDataSet"

    ''' <summary>
    ''' Creates a new dataSet using a call specified by fetchName.
    ''' </summary>
    ''' <param name="fetchName" Type="String">
    ''' Name of the fetch call that is used to create the dataSet.
    ''' </param>
    ''' <param name="filterArgs" Type="FilterArguments">
    ''' Filters to be included in the SQL.
    ''' </param>
    ''' <returns>
    ''' DataSet - A DataSet containing the results of the fetch call.
    ''' </returns>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        ' Remote clients are served by the provider; locally no fetch names are defined, so every
        ' name throws SystemException.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebServices, ISystemArguments.ClientTypeIndex.Web

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Performs a generic operation passing a string of data and returning a string of data back.
    ''' </summary>
    ''' <param name="methodName" Type="String"></param>
    ''' <param name="szData" Type="String"></param>
    ''' <param name="errmsg" Type="String"></param>
    ''' <returns>Boolean</returns>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        ' Locally no method names are defined, so every call returns False with errmsg set.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebServices, ISystemArguments.ClientTypeIndex.Web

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
    ''' Performs a generic operation passing a DataSet of data and returning a DataSet.
    ''' </summary>
    ''' <param name="fetchName" Type="String"></param>
    ''' <param name="dsData" Type="String"></param>
    ''' <param name="errMsg" Type="String"></param>
    ''' <returns>Boolean</returns>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        ' Same pattern for the DataSet overload: the provider handles remote clients, and locally
        ' every name returns False with errMsg set.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebServices, ISystemArguments.ClientTypeIndex.Web

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

#End Region

#Region "FetchByFilterArguments"

    Public Function ListAsSalesInvoicePalletSummarys() As List(Of SalesInvoicePalletSummary)

        ' Passes Nothing, so unlike SalesInvoicePalletSummarys() no FilterArguments object, and
        ' hence no default deleted-date parameter, reaches Data.CreateCommand.
        Return ListAsSalesInvoicePalletSummarys(Nothing)

    End Function

    ''' <summary>
    ''' Same loading loop as SalesInvoicePalletSummarys, but returns the List itself so callers can
    ''' add or remove items.
    ''' </summary>
    Private Function ListAsSalesInvoicePalletSummarys(ByVal filterArgs As IFilterArguments) As List(Of SalesInvoicePalletSummary)

        Dim aList As List(Of SalesInvoicePalletSummary) = New List(Of SalesInvoicePalletSummary)
        Dim listDataRow As System.Data.DataTable
        Dim aDataObject As SalesInvoicePalletSummary

        Const TheSelect As String = "SELECT  SalesInvoicePalletSummaryID, SalesInvoiceID, PalletTypeID, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesInvoicePalletSummary]"
        Dim theWhere As String = String.Empty

        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, TheSelect, theWhere)
            listDataRow = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each oRow As DataRow In listDataRow.Rows
            aDataObject = New SalesInvoicePalletSummary(mSysArgs, mDbTransaction)
            aDataObject.OpenRecordByDataRow(oRow)
            aList.Add(aDataObject)
        Next

        Return aList


    End Function

    ''' <summary>
    ''' Each "By" helper combines a key filter with DeletedDate &gt;= the given date, so passing a
    ''' date includes rows whose deleted date is on or after it, then hands the filter to the
    ''' matching list, table, combo or count method.
    ''' </summary>
    Public Function SalesInvoicePalletSummarysBySalesInvoiceId(value As Integer, deletedDate As Date) As IQueryable(Of SalesInvoicePalletSummary)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .SalesInvoiceId = value
        End With

        Return SalesInvoicePalletSummarys(filterArgs)
    End Function

    Public Function ListAsDataTableBySalesInvoiceId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .SalesInvoiceId = value
        End With

        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSalesInvoicePalletSummarysBySalesInvoiceId(value As Integer, deletedDate As Date) As List(Of SalesInvoicePalletSummary)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .SalesInvoiceId = value
        End With

        Return ListAsSalesInvoicePalletSummarys(filterArgs)
    End Function

    ''' <summary>
    ''' Feeds the combo query above, so the labels are invoice dates for the chosen invoice.
    ''' </summary>
    Public Function FetchListForComboControlBySalesInvoiceId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .SalesInvoiceId = value
        End With

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Pallet-type counterpart of the invoice helper above, returning loaded objects in an
    ''' in-memory IQueryable.
    ''' </summary>
    Public Function SalesInvoicePalletSummarysByPalletTypeId(value As Integer, deletedDate As Date) As IQueryable(Of SalesInvoicePalletSummary)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PalletTypeId = value
        End With

        Return SalesInvoicePalletSummarys(filterArgs)
    End Function

    Public Function ListAsDataTableByPalletTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PalletTypeId = value
        End With

        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSalesInvoicePalletSummarysByPalletTypeId(value As Integer, deletedDate As Date) As List(Of SalesInvoicePalletSummary)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PalletTypeId = value
        End With

        Return ListAsSalesInvoicePalletSummarys(filterArgs)
    End Function

    Public Function FetchListForComboControlByPalletTypeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PalletTypeId = value
        End With

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Filters on the deleted date only, with no key, across all invoices and pallet types.
    ''' </summary>
    Public Function SalesInvoicePalletSummarysByDeletedDate(value As Date) As IQueryable(Of SalesInvoicePalletSummary)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With

        Return SalesInvoicePalletSummarys(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With

        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSalesInvoicePalletSummarysByDeletedDate(value As Date) As List(Of SalesInvoicePalletSummary)
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With

        Return ListAsSalesInvoicePalletSummarys(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' RecordCount is answered by the base class with the same filter rules as the lists.
    ''' </summary>
    Public Function RecordCountBySalesInvoiceId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .SalesInvoiceId = value
        End With

        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPalletTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = deletedDate
            .PalletTypeId = value
        End With

        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As IFilterArguments = New FilterArguments
        With CType(filterArgs, FilterArguments)
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

    Public SkipDbUniquesness As Boolean

#Region "Constructors"

#Region "Standard Code"
    ''' <summary>
    ''' All constructors defer to the base; the transaction-taking overloads let related objects and
    ''' list rows share the caller's transaction, as the SalesInvoice and PalletType properties and
    ''' the list loaders do.
    ''' </summary>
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
#End Region

#End Region

#Region "Dynamic Class Implementation - Hand Maintained"

    ''' <summary>
    ''' ClassNameAsWords supplies the readable name used in error messages such as the one in
    ''' DeleteRecord, and UsesDeletedDate tells the base class that this table carries a DeletedDate
    ''' column.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' Same column list as FieldNames.OpenRecordSelect and the list selects, in the order
    ''' mDataTableInit creates the columns; a column added to one has to be added to the others.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  SalesInvoicePalletSummaryID, SalesInvoiceID, PalletTypeID, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesInvoicePalletSummary]"
    End Function

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when the stamp check
    ''' fails.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Flattens the current row into a dictionary, the shape used for moving record data
            ' between layers.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A dictionary can arrive before any row exists, so NewData creates one to copy into.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' State is derived after the copy: OldId takes the incoming ID, a 0 ID marks the
            ' record as new and a non-empty DeletedDate marks it deleted; for example ID 57 leads
            ' the next save to update row 57, while ID 0 leads to an insert.
            OldId = Me.ID
            mbIsNew = (CInt(mDataRow(FieldNames.Id)) = 0)
            RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()

        ' Defines the columns and defaults every row of this class starts with; the eight columns
        ' follow the order of FieldNames.ToArray.
        mDataTable = New DataTable

        With mDataTable.Columns
            .Add(New DataColumn(FieldNames.Id, GetType(Int32)) With {.DefaultValue = 0})
            .Add(New DataColumn(SalesInvoicePalletSummary.DISPLAY_FIELDNAME, GetType(Int32)) With {.DefaultValue = 0})
            ' Defaults to -1, unlike the invoice column's 0, which is the value the PalletType
            ' property maps to a blank record.
            .Add(New DataColumn(FieldNames.PalletTypeId, GetType(Int32)) With {.DefaultValue = -1})
            .Add(New DataColumn(FieldNames.Quantity, GetType(Int32)) With {.DefaultValue = 0})
            .Add(New DataColumn(FieldNames.ChargeRate, GetType(Decimal)) With {.DefaultValue = 0})
            ' Defaulting to the empty marker keeps new rows "not deleted" for the DeletedDate
            ' setter and for RecordData.
            .Add(New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
            ' No default, so this column is DBNull until AddNew or a load fills it, which is why
            ' CreatedDateTime checks for DBNull.
            .Add(New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)))
            .Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
        End With

    End Sub

    ''' <summary>
    ''' Only a value of 0 is rejected for either key; for example a PalletTypeId of -1 or 7 passes
    ''' this check. The returned list is extended afterwards by ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim results As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
        With results
            If Me.SalesInvoiceId = 0 Then .Add(New ValidateRecordResult(SalesInvoicePalletSummary.DISPLAY_FIELDNAME, "Sales Invoice must be specified."))
            If Me.PalletTypeId = 0 Then .Add(New ValidateRecordResult(FieldNames.PalletTypeId, "Pallet Type must be specified."))
        End With

        Return results
    End Function

#End Region

#Region "FilterArguments Class"


    ''' <summary>
    ''' Each property reads or writes one filter entry keyed by table and column, with an optional
    ''' comparison operator that defaults to "="; for example .DeletedDate("&gt;=") = d adds a
    ''' DeletedDate &gt;= d condition. Getters return the fallback given (0, Date.MinValue or
    ''' Nothing) when no filter is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new filter starts with the default deleted-date parameter, which is why
            ' callers such as GetDeleteFilterArguments clear parameters when they need to include
            ' deleted rows.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Declared Overloads because the base filter class has its own Id member; this one fixes
        ''' the table and column to the summary ID.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SalesInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SalesInvoiceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SalesInvoiceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PalletTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ChargeRate, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.ChargeRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-and-to pair on DeletedDate in one call through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for the creation time, set the same way through SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter used by IsTimeStampCurrent to match the stamp exactly, alongside the ID.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "FieldNames Class"

    ''' <summary>
    ''' Single source of column names for the SQL strings, DataRow keys, parameters and filters;
    ''' changing one value changes all of them together.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "SalesInvoicePalletSummaryID"
        ''' <summary>
        ''' Same column as Id.
        ''' </summary>
        Public Const SalesInvoicePalletSummaryId As String = "SalesInvoicePalletSummaryID"
        Public Const SalesInvoiceId As String = "SalesInvoiceID"
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const Quantity As String = "Quantity"
        Public Const ChargeRate As String = "ChargeRate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Same select text as GetOpenRecordSelect and the list selects.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SalesInvoicePalletSummaryID, SalesInvoiceID, PalletTypeID, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesInvoicePalletSummary]"

        ''' <summary>
        ''' Builds a new array on every call, so callers may change the result without affecting
        ''' later calls; the eight names are in the column order used by mDataTableInit and
        ''' InitDataRow.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim fieldNameArray() As String = {FieldNames.Id,
                                              FieldNames.SalesInvoiceId,
                                              FieldNames.PalletTypeId,
                                              FieldNames.Quantity,
                                              FieldNames.ChargeRate,
                                              FieldNames.DeletedDate,
                                              FieldNames.CreatedDateTime,
                                              FieldNames.ConcurTimeStamp}

            Return fieldNameArray
        End Function

    End Class

#End Region

End Class
