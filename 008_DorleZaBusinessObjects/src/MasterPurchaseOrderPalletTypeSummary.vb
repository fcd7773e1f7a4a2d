' Maps one row of the [dbo].[MasterPurchaseOrderPalletTypeSummary] table onto a business object
' whose properties read and write a single DataRow, mDataRow. The row holds a purchase order id, a
' pallet type id, a quantity, a charge rate, a GST flag, a deleted date, a creation time and a
' concurrency stamp. Saves, deletes, lists, data-set fetches and generic operations branch on the
' client type. ASP.NET and Windows application clients pass the object to DalvaVanProvider, while
' other clients build SQL here from the nested FilterArguments and run it through the Data
' helpers. Saves use optimistic concurrency: the UPDATE matches both OldId and ConcurTimeStamp,
' and the new identity and stamp come back through output parameters. AddNew, OpenRecordByDataRow
' and the RecordData setter replace or fill mDataRow, and the lazy MasterPurchaseOrder and
' PalletType properties open the related records from the stored ids on demand.
Option Explicit On
Option Strict On

Imports System.Linq
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Reflection
Imports System.ComponentModel.DataAnnotations
Imports Z.BulkOperations
Imports System.ComponentModel

''' <summary>
''' Each instance wraps one row at a time: mDataRow holds the values, mbIsNew and OldId decide
''' between INSERT and UPDATE and which id the UPDATE targets, and RecordIsDeleted follows
''' DeletedDate.
''' </summary>
<DataContract()>
Public Class MasterPurchaseOrderPalletTypeSummary
    Inherits BaseBusinessClass
    ''' <summary>
    ''' The purchase order id column doubles as the display, find and filter-mapping name and as the
    ''' first INSERT column and parameter name, so changing this value renames all of them together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "MasterPurchaseOrderId"
    Public Const ClassNameToText As String = "Master Purchase Order Pallet Type Summary"
    Public Const TABLE_NAME As String = "[dbo].[MasterPurchaseOrderPalletTypeSummary]"
    ''' <summary>
    ''' Caches for the lazy MasterPurchaseOrder and PalletType properties; each is reused across
    ''' calls and reopened only when its ID no longer matches the stored foreign key.
    ''' </summary>
    Dim _masterPurchaseOrder As MasterPurchaseOrder
    Dim _palletType As PalletType
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Recorded against the ConcurTimeStamp field by ValidateRecordUsingDatabase when the stamp
    ''' held in memory no longer matches the database row.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used by ListAsDataTable for non-provider clients; the purchase order column is the raw
    ''' integer id under the caption Master Purchase Order, not the order number that
    ''' FetchListForComboControl joins in.
    ''' </summary>
    Private Const LIST_SQL As String = _
"SELECT MasterPurchaseOrderPalletTypeSummaryId, MasterPurchaseOrderId As [Master Purchase Order] FROM [dbo].[MasterPurchaseOrderPalletTypeSummary]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MasterPurchaseOrderId"
    ''' <summary>
    ''' Gives base-class code a filter object of this class's own type, so the default DeletedDate
    ''' parameter that its constructor adds is present.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property used in a filter expression into its column name; any property not
    ''' listed, including the lazy MasterPurchaseOrder and PalletType objects, throws
    ''' NotSupportedException naming the property.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case NameOf(MasterPurchaseOrderPalletTypeSummary.ID)
                ' NameOf yields the constant's identifier rather than its value; for the id,
                ' Quantity, ChargeRate, DeletedDate, CreatedDateTime and ConcurTimeStamp the
                ' identifier and the value are spelled the same, so either form gives the column
                ' name.
                Return NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.MasterPurchaseOrderPalletTypeSummaryId)
            Case NameOf(MasterPurchaseOrderPalletTypeSummary.MasterPurchaseOrderId)
                Return MasterPurchaseOrderPalletTypeSummary.DISPLAY_FIELDNAME
            Case NameOf(MasterPurchaseOrderPalletTypeSummary.PalletTypeId)
                ' These two cases return the constant's value, so the spelling follows the column:
                ' PalletTypeId gives "PalletTypeID" and GstApplicable gives "GSTApplicable", where
                ' NameOf would give the property's own casing.
                Return MasterPurchaseOrderPalletTypeSummary.FieldNames.PalletTypeId
            Case NameOf(MasterPurchaseOrderPalletTypeSummary.Quantity)
                Return NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.Quantity)
            Case NameOf(MasterPurchaseOrderPalletTypeSummary.GstApplicable)
                Return MasterPurchaseOrderPalletTypeSummary.FieldNames.GstApplicable
            Case NameOf(MasterPurchaseOrderPalletTypeSummary.ChargeRate)
                Return NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.ChargeRate)
            Case NameOf(MasterPurchaseOrderPalletTypeSummary.DeletedDate)
                Return NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.DeletedDate)
            Case NameOf(MasterPurchaseOrderPalletTypeSummary.CreatedDateTime)
                Return NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.CreatedDateTime)
            Case NameOf(MasterPurchaseOrderPalletTypeSummary.ConcurTimeStamp)
                Return NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.ConcurTimeStamp)
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Uses the same text as UniqueDescription, so a record shows as its purchase order id, e.g.
    ''' "42".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from MasterPurchaseOrderId alone; an unsaved record still holding the
    ''' column default shows "-1".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim buf As New StringBuilder()
            If buf.Length > 0 Then
                buf.Append(", ")
            End If
            buf.Append(MasterPurchaseOrderId.ToString())
            Return buf.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Find and display both use the purchase order id column, while ValueMember and
    ''' PrimaryKeyFieldName use the row's own id, so a bound list shows order ids and hands back
    ''' summary ids.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "MasterPurchaseOrderPalletTypeSummaryId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "MasterPurchaseOrderPalletTypeSummaryId"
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
    ''' Reads as 0 when the id column holds DBNull, so callers comparing against 0 treat such a row
    ''' as unsaved; the setter stores Nothing or DBNull as DBNull rather than failing on the Integer
    ''' column.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("MasterPurchaseOrderPalletTypeSummaryId")) Then
                Return 0
            End If

            Return mDataRow("MasterPurchaseOrderPalletTypeSummaryId")
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("MasterPurchaseOrderPalletTypeSummaryId") = DBNull.Value
            Else
                mDataRow("MasterPurchaseOrderPalletTypeSummaryId") = value
            End If
        End Set
    End Property

    <Required(errormessage:="Master Purchase Order is required"), DisplayName("Master Purchase Order"), RadListFilter(True, 0), RadPropertyKey("[dbo].[MasterPurchaseOrderPalletTypeSummary]", "MasterPurchaseOrderId"), UIHint("DDLMasterPurchaseOrders")> _
    Public Property MasterPurchaseOrderId() As Integer
        Get
            ' CType on the raw column throws InvalidCastException if it holds DBNull; new rows
            ' avoid that because mDataTableInit gives this column a default of -1.
            Return CType(mDataRow("MasterPurchaseOrderId"), Integer)
        End Get
        Set(Value As Integer)
            mDataRow("MasterPurchaseOrderId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the purchase order named by MasterPurchaseOrderId and keeps it until the id
    ''' changes. With MasterPurchaseOrderId 42 the first call opens record 42, and later calls
    ''' return the cached object without a database call. After the id is set to 43, the next call
    ''' reopens. The column default of -1 gives a blank new record instead of a lookup.
    ''' </summary>
    Public ReadOnly Property MasterPurchaseOrder As MasterPurchaseOrder
        Get
            If _masterPurchaseOrder Is Nothing Then
                ' Shares this object's system arguments and transaction, so the lookup reads
                ' within the same transaction as the summary.
                _masterPurchaseOrder = New MasterPurchaseOrder(mSysArgs, mDbTransaction)
                _masterPurchaseOrder.AddNew()
            End If
            With _masterPurchaseOrder
                ' The cached record's ID is compared with the stored key on every call, so the
                ' cache follows the key without a reset elsewhere; AddNew on this summary leaves
                ' the cache in place, and this test catches the changed key.
                If CInt(.ID) <> Me.MasterPurchaseOrderId Then
                    If Me.MasterPurchaseOrderId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As IMethodResult = .OpenRecord(Me.MasterPurchaseOrderId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next call starts from a
                            ' fresh object; .ClassNameAsWords in the message still reads the
                            ' object the With block captured, not the cleared field.
                            _masterPurchaseOrder = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _masterPurchaseOrder
        End Get
    End Property

    <Required(errormessage:="Pallet Type is required"), DisplayName("Pallet Type"), RadListFilter(True, 0), RadPropertyKey("[dbo].[MasterPurchaseOrderPalletTypeSummary]", "PalletTypeID"), UIHint("DDLPalletTypes")> _
    Public Property PalletTypeId() As Integer
        Get
            Return CType(mDataRow("PalletTypeID"), Integer)
        End Get
        Set(Value As Integer)
            mDataRow("PalletTypeID") = Value
        End Set
    End Property

    ''' <summary>
    ''' Works like MasterPurchaseOrder but keyed on PalletTypeId: -1 gives a blank new PalletType, a
    ''' matching ID returns the cache, and any other id is opened; a failed open clears the cache
    ''' and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property PalletType As PalletType
        Get
            If _palletType Is Nothing Then
                _palletType = New PalletType(mSysArgs, mDbTransaction)
                _palletType.AddNew()
            End If
            With _palletType
                If CInt(.ID) <> Me.PalletTypeId Then
                    If Me.PalletTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As IMethodResult = .OpenRecord(Me.PalletTypeId)
                        If mResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _palletType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletType
        End Get
    End Property

    <Required(errormessage:="Quantity is required"), DisplayName("Quantity"), RadPropertyKey("[dbo].[MasterPurchaseOrderPalletTypeSummary]", "Quantity")> _
    Public Property Quantity() As Integer
        Get
            ' Reads through CType, so DBNull throws; the column default of 0 is what
            ' ValidateRecord rejects, so a new row needs a quantity set before saving.
            Return CType(mDataRow("Quantity"), Integer)
        End Get
        Set(Value As Integer)
            mDataRow("Quantity") = Value
        End Set
    End Property

    <DisplayName("GSTApplicable"), RadPropertyKey("[dbo].[MasterPurchaseOrderPalletTypeSummary]", "GSTApplicable"), UIHint("CheckBox")> _
    Public Property GstApplicable() As Boolean
        Get
            ' Defaults to False in mDataTableInit and has no check in ValidateRecord, so a record
            ' can be saved without setting it.
            Return CType(mDataRow("GSTApplicable"), Boolean)
        End Get
        Set(Value As Boolean)
            mDataRow("GSTApplicable") = Value
        End Set
    End Property

    <StringLength(12), DisplayName("Charge Rate"), RadPropertyKey("[dbo].[MasterPurchaseOrderPalletTypeSummary]", "ChargeRate")> _
    Public Property ChargeRate() As Decimal
        Get
            ' Defaults to 0 with no validation; FetchList multiplies it by Quantity for its Total
            ' column.
            Return CType(mDataRow("ChargeRate"), Decimal)
        End Get
        Set(Value As Decimal)
            mDataRow("ChargeRate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this property also sets RecordIsDeleted, so writing the column directly through
    ''' mDataRow would leave that flag out of step.
    ''' </summary>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), DisplayName("Deleted Date"), RadPropertyKey("[dbo].[MasterPurchaseOrderPalletTypeSummary]", "DeletedDate")> _
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(Value As Date)
            ' Nothing for a Date is Date.MinValue; it is stored as Constants.EmptyDateValue, the
            ' same marker AddNew and the column default use for a record that is not deleted.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            ' Any value other than the empty marker flags the record deleted: setting the current
            ' time flags it, and setting Constants.EmptyDateValue clears the flag, which is how
            ' ReActivateRecord revives a record.
            Me.RecordIsDeleted = Not (Value = Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[MasterPurchaseOrderPalletTypeSummary]", "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' CreatedDateTime has no column default and no setter; it is DBNull until AddNew
            ' stamps it or a read fills it, and DBNull comes back as Nothing, which for DateTime
            ' is DateTime.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), DateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[MasterPurchaseOrderPalletTypeSummary]", "ConcurTimeStamp"), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new row's stamp reads as Nothing; IsTimeStampCurrent and the UPDATE both send this
            ' value, so it has to be the one last read from or written back by the database.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts a new record with a fresh row holding the column defaults (id 0, both foreign keys
    ''' -1, Quantity 0), with OldId 0 and mbIsNew True, so the next SaveRecord builds an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Stamped from the local clock; CreatedDateTime is not among the INSERT's columns, so this
        ' value stays in memory only until the record is read back.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: every field value is kept, but the id and
    ''' OldId become 0 and mbIsNew becomes True, so the next save inserts a new row that gets its
    ''' own identity and stamp.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("MasterPurchaseOrderPalletTypeSummaryId") = 0
    End Sub

    Public Overloads Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query; Nothing passes through CInt as 0, and a non-numeric
    ''' value throws InvalidCastException from CInt.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        With filterArgs
            ' The id condition is added after ClearFilterParameters, the same order that
            ' OpenRecord, IsTimeStampCurrent and DeleteRecord use.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Supplies the base overload with a template row taken from a throwaway instance's table,
        ' so the row carries this class's column defaults, together with the field list from
        ' FieldNames.ToArray.
        Dim myDatRow As DataRow = New MasterPurchaseOrderPalletTypeSummary(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, myDatRow, MasterPurchaseOrderPalletTypeSummary.FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' The order matches the SELECT lists and mDataTableInit's columns, so adding a column
        ' means changing all of them together.
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id of 0, including Nothing converted by CInt, fails at once with a message instead of
    ''' running a query; any other id is looked up through the same filter path that
    ''' OpenRecordByFilterArguments uses.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overloads Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves this record and returns an IMethodResult instead of throwing. Provider clients
    ''' delegate the whole save. Other clients validate, skip unchanged records and run an INSERT or
    ''' UPDATE. They then write back the id and stamp, audit, accept the row's changes and broadcast
    ''' if asked.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim retStatus As IMethodResult = New MethodResult
        Dim sAction As IObjectEvents.zalbeRexAction

        ' The action is fixed before saving, so the audit and broadcast report Insert for a new
        ' record even though mbIsNew is cleared later.
        If mbIsNew Then
            sAction = IObjectEvents.zalbeRexAction.Insert
        Else
            sAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' ASP.NET and Windows application clients hand the save to DalvaVanProvider, which
        ' fills the error message. The validation and SQL below run only for other client
        ' types. The delete, list and fetch methods use the same split.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPNET, ISystemArguments.ClientTypeIndex.WindowsApplication
                Dim result As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult()
                ' The provider fills result.ErrorMessage through the ByRef argument; a True return
                ' means success and triggers the broadcast only when broadCastEvents is set.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(sAction, Me.ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return result
            Case Else
                ' Reset before each save, so a True value afterwards reflects this save only; it
                ' is set again when the UPDATE matches no row.
                Me.ReOpenRequired = False
                ' Field rules and the database stamp check go into one list, so a caller sees
                ' every error at once instead of only the first.
                Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' Checked after validation, so an unchanged record with a stale stamp still
                ' reports the concurrency error, while an unchanged valid record succeeds without
                ' touching the database.
                If Not HasChanges Then
                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' Passes mbIsNew as the insert flag, which keeps the chosen INSERT or UPDATE
                    ' text in step with the parameter directions set for it.
                    Dim dbCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                    ' Zero rows means the UPDATE found no row with OldId and the stamp sent,
                    ' because another user changed the row or it is gone; ReOpenRequired tells the
                    ' caller to reload before trying again.
                    If rowsAffected = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.RecordNotFound)
                    End If
                    If mbIsNew Then
                        ' ReturnId comes from SCOPE_IDENTITY in the INSERT batch, so the new
                        ' record learns its id before OldId is set from it below.
                        mDataRow("MasterPurchaseOrderPalletTypeSummaryId") = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
                    End If

                    ' The literal is never empty, so the stamp returned by the batch is always
                    ' copied back; without it, the next UPDATE would send the old stamp and match
                    ' no row.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(sAction)
                    ' Runs after SaveRecordAudit, so the audit is taken while the row still holds
                    ' its pending changes; once accepted, the row's current values become its
                    ' original ones.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Me.Broadcast(sAction, Me.ID)
                    End If

                    ' OldId now names the saved row, so the next save of this object builds an
                    ' UPDATE against it.
                    OldId = Me.ID
                    mbIsNew = False
                    retStatus.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception becomes a failed result that carries it, instead of
                    ' propagating; mbIsNew and OldId are updated only on the success path above.
                    retStatus = New MethodResult("Error Saving Master Purchase Order Pallet Type Summary", ex)
                End Try
        End Select
        Return retStatus
    End Function

    ''' <summary>
    ''' Keeps link rows in line with a checked list. Provider clients hand the whole job to
    ''' DalvaVanProvider. Other clients first work through the checked values, stopping at the first
    ''' failed save. They then delete the rows whose ids appear among the unchecked values.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPNET, ISystemArguments.ClientTypeIndex.WindowsApplication
                Dim result As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return result

            Case Else
                Dim currentId = CInt(parentId)
                Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
                For count As Integer = 0 To checkedValues.Length - 1
                    Dim value As Integer = CInt(checkedValues(count))
                    With filterArgs
                        .ClearFilterParameters()
                        If Not Me.RecordExists(filterArgs) Then
                            ' A save failure ends the method with that result, and records saved
                            ' earlier in the loop stay saved; SaveRecord(False) saves without
                            ' broadcasting.
                            AddNew()
                            Dim retStatus As IMethodResult = SaveRecord(False)
                            If retStatus.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return retStatus
                            End If
                        End If
                    End With
                Next

                For Count As Integer = 0 To unCheckedValues.Length - 1
                    Dim value As Integer = CInt(unCheckedValues(Count))
                    With filterArgs
                        .ClearFilterParameters()
                        ' Each unchecked value is treated as a summary id, and a row is removed
                        ' only if one with that id exists.
                        .Id("=") = value
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the call, so later
                            ' deletes through it also run as enforced, and
                            ' GetDeleteFilterArguments then clears its filter.
                            Me.EnforceDelete = True
                            ' Deletes without broadcasts and with warnings ignored; the first
                            ' failure is returned and stops the loop.
                            Dim lResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If lResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return lResult
                            End If
                        End If
                    End With
                Next

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select
    End Function

#Region "Sql DML Methods (Save, Delete, ListAsDataTable, FetchList"
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim buf As StringBuilder = New StringBuilder()
        buf.Append("INSERT INTO [dbo].[MasterPurchaseOrderPalletTypeSummary](")
        buf.Append(DISPLAY_FIELDNAME)
        buf.Append(", PalletTypeID")
        buf.Append(", Quantity")
        buf.Append(", GSTApplicable")
        buf.Append(", ChargeRate")
        buf.Append(", DeletedDate")
        buf.Append(") VALUES(")
        buf.Append(" @MasterPurchaseOrderId")
        buf.Append(", @PalletTypeID")
        buf.Append(", @Quantity")
        buf.Append(", @GSTApplicable")
        buf.Append(", @ChargeRate")
        buf.Append(", @DeletedDate")
        ' SCOPE_IDENTITY covers only inserts in this batch's scope, so identities produced in
        ' other scopes, such as by triggers, are not picked up.
        buf.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderPalletTypeSummary] WHERE MasterPurchaseOrderPalletTypeSummaryId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(buf.ToString())
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet in the base class; the WHERE pins both the id
    ''' in OldId and the stamp, so a row changed since it was read is not updated and SaveRecord
    ''' sees zero rows.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim buf As StringBuilder = New StringBuilder()
        buf.Append("UPDATE [dbo].[MasterPurchaseOrderPalletTypeSummary] SET ")
        buf.Append(SaveRecordUpdateSQLGet())
        buf.Append(" WHERE MasterPurchaseOrderPalletTypeSummaryId = @WhereId")
        buf.Append(" AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Echoes the id through @ReturnId and reads the row's new stamp, giving updates the same
        ' output parameters as inserts.
        buf.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderPalletTypeSummary] WHERE MasterPurchaseOrderPalletTypeSummaryId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(buf.ToString())
        ' OldId rather than ID, so the row updated is the one that was loaded even if ID has been
        ' changed in memory.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        Dim myParam As SqlClient.SqlParameter
        ' Parameter names must match the @ placeholders in both the INSERT and the UPDATE text;
        ' DeletedDate is sent as stored, so the empty marker is written for a live record.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.MasterPurchaseOrderId)
        myDb.AddInParameter(myDbCommand, "PalletTypeID", DbType.Int32, Me.PalletTypeId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Me.Quantity)
        myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, Me.GstApplicable)
        myDb.AddInParameter(myDbCommand, "ChargeRate", DbType.Decimal, Me.ChargeRate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' The cast requires a SqlClient command, so this save path works only against SQL Server;
        ' another provider's command throws InvalidCastException.
        myParam = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.[Binary], 14)
        ' On insert the stamp is output only, since the new row has none yet; on update it carries
        ' the current stamp into the WHERE clause and returns the new one.
        If bIsInsert Then
            myParam.Direction = ParameterDirection.Output
        Else
            myParam.Direction = ParameterDirection.InputOutput
            myParam.Value = Me.ConcurTimeStamp
        End If

        ' Receives the identity on insert or the echoed OldId on update; SaveRecord reads it only
        ' for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks the required fields in memory: a zero purchase order id, pallet type id or quantity
    ''' each adds one error keyed by column name, so a record with all three at zero yields three
    ''' errors.
    ''' </summary>
    Public Overloads Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errList As List(Of Torvovia.Interfaces.IValidateRecordResult) = New List(Of Torvovia.Interfaces.IValidateRecordResult)()
        If Me.MasterPurchaseOrderId = 0 Then
            errList.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Master Purchase Order must be specified."))
        End If

        If Me.PalletTypeId = 0 Then
            errList.Add(New ValidateRecordResult("PalletTypeID", "Pallet Type must be specified."))
        End If

        If Me.Quantity = 0 Then
            errList.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If

        Return errList
    End Function

    ''' <summary>
    ''' Adds the concurrency error when the stamp no longer matches; it is overridable so a subclass
    ''' can add more database checks to the same list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Asks the base overload whether a row with OldId and the stamp in memory still exists, which
    ''' holds only if no one has saved that row since it was read.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Deletes by id and returns failures as results. An Integer 0 is rejected before any work, and
    ''' provider clients delegate. Other clients load the record, run DeleteRecordOK and delete its
    ''' children. They then run the delete command, audit, and broadcast if asked.
    ''' </summary>
    Public Overloads Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim retStatus As IMethodResult
        ' Equals compares with a boxed Integer, so only an Integer zero is caught here; in the
        ' non-provider branch, other zero types reach OpenRecord, whose CInt test rejects them.
        If value.Equals(0) = True Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where MasterPurchaseOrderPalletTypeSummaryId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPNET, ISystemArguments.ClientTypeIndex.WindowsApplication
                retStatus = New Torvovia.Core.MethodResult()
                ' EnforceDelete and ignoreWarnings are both handed to the provider, which reports
                ' problems through retStatus.ErrorMessage.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, retStatus.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    retStatus.Result = IMethodResult.MethodResultStatus.Success
                Else
                    retStatus.Result = IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return retStatus
            Case Else
                Try
                    ' Loading the record confirms it exists and fills DeletedDate for the test
                    ' below; it also replaces the row this instance held.
                    retStatus = Me.OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server's date counts as
                    ' already deleted and succeeds with no further work, unless EnforceDelete is
                    ' set; this test and the DeletedDate >= filters below rely on live rows
                    ' carrying a DeletedDate not earlier than the dates they are compared with.
                    If retStatus.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        'already deleted
                        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    End If

                    If retStatus.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return retStatus
                    End If

                    ' Passes True for ignoreWarnings whatever the caller asked, so only errors
                    ' from DeleteRecordOK stop the delete here.
                    retStatus = Me.DeleteRecordOK(value, True)
                    If retStatus.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return retStatus
                    End If

                    ' Children are removed before this row; this class has none, so the call
                    ' always succeeds.
                    retStatus = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If retStatus.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return retStatus
                    End If

                    Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The command is built by the base class from an id-only filter and disposed
                    ' after it runs; its row count is not checked.
                    Using dbCmd As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                    End Using

                    ' The flag and the audit come after the command, so both are skipped if it
                    ' throws.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    Const SQL_SERVER_ERR_CONSTRAINT As Integer = 547 'A foreign key constraint error has occured
                    ' SQL Server error 547 is turned into the framework's foreign-key message; any
                    ' other exception gets the generic message with its own text.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = SQL_SERVER_ERR_CONSTRAINT Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Master Purchase Order Pallet Type Summary' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Pre-delete check whose result starts as Fail. Provider clients get the provider's error and
    ''' warning messages. Other clients stop on any error text, succeed at once when warnings are
    ''' ignored, stop on any warning text, and otherwise succeed. This branch adds no checks of its
    ''' own.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim retStatus As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPNET, ISystemArguments.ClientTypeIndex.WindowsApplication
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, retStatus.ErrorMessage, retStatus.WarningMessage, ignoreWarnings) Then
                    retStatus.Result = IMethodResult.MethodResultStatus.Success
                Else
                    retStatus.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return retStatus
            Case Else
                Dim myName As String = Me.ClassNameAsWords
                If Len(retStatus.ErrorMessage) > 0 Then
                    Return retStatus
                End If

                If ignoreWarnings Then
                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                End If

                If Len(retStatus.WarningMessage) > 0 Then
                    Return retStatus
                End If

                retStatus.Result = IMethodResult.MethodResultStatus.Success
                Return retStatus
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The base helper is given a new instance built from mSysArgs alone, without this object's
        ' transaction.
        Return DeleteRecordsByIds(New MasterPurchaseOrderPalletTypeSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        ' Starts from a fresh FilterArguments, which still carries the default DeletedDate
        ' parameter its constructor adds; deletes run without broadcasts and with warnings not
        ' ignored.
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Used in record deletion. This procedure will check to see if there are any child classes
    ''' that require delete requests.  If so the delete is carried out here
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' This class has no child types, so the method always succeeds; the Try only turns any
        ' exception into a result.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Master Purchase Order Pallet Type Summary", ex)
        End Try
    End Function

    ''' <summary>
    ''' Only under EnforceDelete are the constructor's filter parameters cleared, so non-enforced
    ''' deletes keep whatever default DeletedDate condition the constructor set.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As MasterPurchaseOrderPalletTypeSummary.FilterArguments
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Used to delete Master Purchase Order Pallet Type Summary by the MasterPurchaseOrderId key field.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="bBroadCastEvents"></param>
    ''' <param name="bIgnoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByMasterPurchaseOrderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = GetDeleteFilterArguments()
        ' The purchase order condition is added to the filter from GetDeleteFilterArguments, so
        ' EnforceDelete decides whether the default DeletedDate condition still applies.
        filterArgs.MasterPurchaseOrderId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Used to delete Master Purchase Order Pallet Type Summary by the PalletTypeId key field.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="bBroadCastEvents"></param>
    ''' <param name="bIgnoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByPalletTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = GetDeleteFilterArguments()
        ' Same as the purchase order form, keyed on the pallet type column.
        filterArgs.PalletTypeId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Revives a deleted record through a separate instance, so this object's own row is left as it
    ''' was. The record is opened, its DeletedDate is cleared to the empty marker and it is saved,
    ''' then the children hook is called. An open or save failure throws InvalidOperationException
    ''' with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            Return
        End If
        Dim aMasterPurchaseOrderPalletTypeSummary As MasterPurchaseOrderPalletTypeSummary = New MasterPurchaseOrderPalletTypeSummary(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = aMasterPurchaseOrderPalletTypeSummary.OpenRecord(value)
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' The cutoff passed on is one minute before the recorded deletion, e.g. a deletion at
        ' 10:30 gives 10:29; ReActivateChildRecords receives it, though for this class it does
        ' nothing.
        Dim origDelDate As Date = aMasterPurchaseOrderPalletTypeSummary.DeletedDate.AddMinutes(-1)
        aMasterPurchaseOrderPalletTypeSummary.DeletedDate = Constants.EmptyDateValue
        result = aMasterPurchaseOrderPalletTypeSummary.SaveRecord()
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, origDelDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#End Region

    Public Function MasterPurchaseOrderPalletTypeSummarys() As IQueryable(Of MasterPurchaseOrderPalletTypeSummary)
        ' Uses a fresh FilterArguments, so its default DeletedDate parameter applies.
        Return MasterPurchaseOrderPalletTypeSummarys(New MasterPurchaseOrderPalletTypeSummary.FilterArguments())
    End Function

    ''' <summary>
    ''' Runs the full-column SELECT with the caller's filter, then loads each row into its own
    ''' instance sharing this transaction. The result is an in-memory array wrapped by AsQueryable,
    ''' so further LINQ operators run over the loaded objects and do not reach the database.
    ''' </summary>
    Private Function MasterPurchaseOrderPalletTypeSummarys(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of MasterPurchaseOrderPalletTypeSummary)
        Dim myList As List(Of MasterPurchaseOrderPalletTypeSummary) = New List(Of MasterPurchaseOrderPalletTypeSummary)()
        Dim myTable As DataTable
        Dim myRow As DataRow
        Dim myData As MasterPurchaseOrderPalletTypeSummary

        Dim sql As String = "SELECT  MasterPurchaseOrderPalletTypeSummaryId, MasterPurchaseOrderId, PalletTypeID, Quantity, GSTApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderPalletTypeSummary]"
        Dim sqlOrderBy As String = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
            myTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each myRow In myTable.Rows
            myData = New MasterPurchaseOrderPalletTypeSummary(mSysArgs, mDbTransaction)
            myData.OpenRecordByDataRow(myRow)
            myList.Add(myData)
        Next

        Return myList.ToArray().AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        ' Uses a fresh FilterArguments, so its default DeletedDate parameter applies.
        Return ListAsDataTable(New MasterPurchaseOrderPalletTypeSummary.FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sSelect As String
        Dim sWhere As String
        Dim sOrderBy As String
        Dim sOptionalJoin As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPNET, ISystemArguments.ClientTypeIndex.WindowsApplication
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Non-provider clients support only an empty OptionalStringArgument; any other
                ' value throws NotImplementedException rather than falling back to the default
                ' list.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSelect = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sOptionalJoin = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                sWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sOptionalJoin)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        ' Uses a fresh FilterArguments, so its default DeletedDate parameter applies.
        Return FetchListForComboControl(New MasterPurchaseOrderPalletTypeSummary.FilterArguments())
    End Function

    ''' <summary>
    ''' Builds an ID and caption list for combo boxes with no client-type split, so this SQL is
    ''' built for every client and handed to the base overload. The LEFT OUTER JOIN keeps summaries
    ''' whose purchase order row is missing, with a null caption, and rows sort by order number.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sSelect As String
        Dim sWhere As String
        Dim sOrderBy As String
        Dim sOptionalJoin As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sOptionalJoin = ""
                sOrderBy = " ORDER BY dbo.MasterPurchaseOrder.MasterPurchaseOrderNumber ASC"

                sSelect = "SELECT  [dbo].[MasterPurchaseOrderPalletTypeSummary].MasterPurchaseOrderPalletTypeSummaryId As [ID], " _
                    & "[dbo].[MasterPurchaseOrder].MasterPurchaseOrderNumber AS [Master Purchase Order] " _
                    & "FROM [dbo].[MasterPurchaseOrderPalletTypeSummary] " _
                    & " LEFT OUTER JOIN [dbo].[MasterPurchaseOrder] ON " _
                    & "[dbo].[MasterPurchaseOrderPalletTypeSummary].MasterPurchaseOrderId = [dbo].[MasterPurchaseOrder].MasterPurchaseOrderId"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sOptionalJoin)
    End Function

    ''' <summary>
    ''' Starts from an empty field list, so the comparison uses only the fields GetMappedFieldNames
    ''' returns for it; it is overridable for subclasses that add fields.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldsToCompare() As String = {}
        fieldsToCompare = GetMappedFieldNames(fieldsToCompare)

        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldsToCompare)
    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        ' A Nothing filter is replaced by a default one so OptionalStringArgument can be read;
        ' only the empty argument is supported, and any other value throws
        ' NotImplementedException.
        If filterArgs Is Nothing Then
            filterArgs = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        End If

        Dim sSelect As String
        Dim sWhere As String
        Dim sOrderBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelect = "SELECT [dbo].[MasterPurchaseOrderPalletTypeSummary].MasterPurchaseOrderPalletTypeSummaryId AS [ID], dbo.MasterPurchaseOrder.MasterPurchaseOrderId, dbo.MasterPurchaseOrder.MasterPurchaseOrderNumber AS [Master Purchase Order], dbo.PalletType.PalletTypeID, dbo.PalletType.PalletTypeDescription AS [Pallet Type], [dbo].[MasterPurchaseOrderPalletTypeSummary].Quantity AS [Quantity], [dbo].[MasterPurchaseOrderPalletTypeSummary].GSTApplicable AS [GSTApplicable], [dbo].[MasterPurchaseOrderPalletTypeSummary].ChargeRate AS [Charge Rate], [dbo].[MasterPurchaseOrderPalletTypeSummary].DeletedDate AS [Deleted Date], [dbo].[MasterPurchaseOrderPalletTypeSummary].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[MasterPurchaseOrderPalletTypeSummary]  INNER JOIN dbo.MasterPurchaseOrder ON [dbo].[MasterPurchaseOrderPalletTypeSummary].[MasterPurchaseOrderId] = dbo.MasterPurchaseOrder.[MasterPurchaseOrderId] INNER JOIN dbo.PalletType ON [dbo].[MasterPurchaseOrderPalletTypeSummary].[PalletTypeID] = dbo.PalletType.[PalletTypeID]"
                sOrderBy = ""

                ' This second query is the one passed on: it adds a Total column of ChargeRate
                ' times Quantity, e.g. a rate of 12.50 and a quantity of 4 give 50.00. The INNER
                ' JOINs drop any summary whose purchase order or pallet type row is missing.
                sSelect = "SELECT [dbo].[MasterPurchaseOrderPalletTypeSummary].MasterPurchaseOrderPalletTypeSummaryId AS [ID], dbo.MasterPurchaseOrder.MasterPurchaseOrderId, dbo.MasterPurchaseOrder.MasterPurchaseOrderNumber AS [Master Purchase Order], dbo.PalletType.PalletTypeID, dbo.PalletType.PalletTypeDescription AS [Pallet Type], [dbo].[MasterPurchaseOrderPalletTypeSummary].Quantity AS [Quantity], [dbo].[MasterPurchaseOrderPalletTypeSummary].GSTApplicable AS [GSTApplicable], [dbo].[MasterPurchaseOrderPalletTypeSummary].ChargeRate AS [Charge Rate], [dbo].[MasterPurchaseOrderPalletTypeSummary].ChargeRate * [dbo].[MasterPurchaseOrderPalletTypeSummary].Quantity AS [Total], [dbo].[MasterPurchaseOrderPalletTypeSummary].DeletedDate AS [Deleted Date], [dbo].[MasterPurchaseOrderPalletTypeSummary].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[MasterPurchaseOrderPalletTypeSummary]  INNER JOIN dbo.MasterPurchaseOrder ON [dbo].[MasterPurchaseOrderPalletTypeSummary].[MasterPurchaseOrderId] = dbo.MasterPurchaseOrder.[MasterPurchaseOrderId] INNER JOIN dbo.PalletType ON [dbo].[MasterPurchaseOrderPalletTypeSummary].[PalletTypeID] = dbo.PalletType.[PalletTypeID]"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql and the empty sOrderBy are both passed to the base overload,
        ' which decides how they combine.
        Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sOrderBy)
    End Function

    ''' <summary>
    ''' Non-provider clients have no named data sets, so every fetchName throws
    ''' NotImplementedException naming it and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPNET, ISystemArguments.ClientTypeIndex.WindowsApplication
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Non-provider clients support no generic operations: every name returns False, with errmsg
    ''' describing the unsupported name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPNET, ISystemArguments.ClientTypeIndex.WindowsApplication
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' The DataSet form follows the same rule: provider clients delegate, and other clients get
    ''' False with the message in errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPNET, ISystemArguments.ClientTypeIndex.WindowsApplication
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsMasterPurchaseOrderPalletTypeSummarys() As List(Of MasterPurchaseOrderPalletTypeSummary)
        ' Passes Nothing rather than a FilterArguments, so unlike
        ' MasterPurchaseOrderPalletTypeSummarys() no default DeletedDate parameter is built for
        ' the query.
        Return ListAsMasterPurchaseOrderPalletTypeSummarys(Nothing)
    End Function

    ''' <summary>
    ''' Loads rows the same way as the IQueryable version but returns the List itself, so callers
    ''' can add or remove items.
    ''' </summary>
    Private Function ListAsMasterPurchaseOrderPalletTypeSummarys(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of MasterPurchaseOrderPalletTypeSummary)
        Dim myList As List(Of MasterPurchaseOrderPalletTypeSummary) = New List(Of MasterPurchaseOrderPalletTypeSummary)()
        Dim myTable As DataTable
        Dim myRow As DataRow
        Dim myData As MasterPurchaseOrderPalletTypeSummary

        Dim sql As String = "SELECT  MasterPurchaseOrderPalletTypeSummaryId, MasterPurchaseOrderId, PalletTypeID, Quantity, GSTApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderPalletTypeSummary]"
        Dim sqlOrderBy As String = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
            myTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each myRow In myTable.Rows
            myData = New MasterPurchaseOrderPalletTypeSummary(mSysArgs, mDbTransaction)
            myData.OpenRecordByDataRow(myRow)
            myList.Add(myData)
        Next

        Return myList
    End Function

    ''' <summary>
    ''' Loads the columns the base FetchListWithProperties returns for propertyList into full
    ''' instances; its result is cast to DataTable, so any other return type throws
    ''' InvalidCastException.
    ''' </summary>
    Public Function ListAsMasterPurchaseOrderPalletTypeSummarysWithProperties(filterArgs As Torvovia.Interfaces.IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of MasterPurchaseOrderPalletTypeSummary)
        Dim myList As List(Of MasterPurchaseOrderPalletTypeSummary) = New List(Of MasterPurchaseOrderPalletTypeSummary)()
        Dim myTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim myData As MasterPurchaseOrderPalletTypeSummary

        For Each myRow As DataRow In myTable.Rows
            myData = New MasterPurchaseOrderPalletTypeSummary(mSysArgs, mDbTransaction)
            myData.OpenRecordByDataRow(myRow)
            myList.Add(myData)
        Next

        Return myList
    End Function

    ''' <summary>
    ''' Filters on the purchase order id and on DeletedDate at or after the given cutoff, e.g. a
    ''' cutoff of 09:00 keeps a row deleted at 09:30 and drops one deleted at 08:00.
    ''' </summary>
    Public Function MasterPurchaseOrderPalletTypeSummarysByMasterPurchaseOrderId(value As Integer, deletedDate As System.DateTime) As IQueryable(Of MasterPurchaseOrderPalletTypeSummary)
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MasterPurchaseOrderId("=") = value
        Return Me.MasterPurchaseOrderPalletTypeSummarys(filterArgs)
    End Function

    ''' <summary>
    ''' Used to return a DataTable of Master Purchase Order Pallet Type Summary filtered by their MasterPurchaseOrderId field.
    ''' </summary>
    ''' <param name="value">A integer value used to filter records for the list as a datatable.</param>
    ''' <returns>System.Data.DataTable</returns>
    Public Function ListAsDataTableByMasterPurchaseOrderId(value As Integer, deletedDate As System.DateTime) As System.Data.DataTable
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        ' Uses the same two conditions as the IQueryable version, routed through ListAsDataTable,
        ' so provider clients delegate and other clients get LIST_SQL's columns.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MasterPurchaseOrderId("=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMasterPurchaseOrderPalletTypeSummarysByMasterPurchaseOrderId(value As Integer, deletedDate As System.DateTime) As List(Of MasterPurchaseOrderPalletTypeSummary)
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        ' Uses the same two conditions, with the rows loaded into a List of instances.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MasterPurchaseOrderId("=") = value
        Return Me.ListAsMasterPurchaseOrderPalletTypeSummarys(filterArgs)
    End Function

    Public Function FetchListForComboControlByMasterPurchaseOrderId(value As Integer, deletedDate As System.DateTime) As System.Data.DataTable
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        ' Applies the same two conditions to the combo list, which shows purchase order numbers.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MasterPurchaseOrderId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Pallet type counterpart of the purchase order lookups: the pallet type id must equal value
    ''' and DeletedDate must be at or after the cutoff.
    ''' </summary>
    Public Function MasterPurchaseOrderPalletTypeSummarysByPalletTypeId(value As Integer, deletedDate As System.DateTime) As IQueryable(Of MasterPurchaseOrderPalletTypeSummary)
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return Me.MasterPurchaseOrderPalletTypeSummarys(filterArgs)
    End Function

    ''' <summary>
    ''' Used to return a DataTable of Master Purchase Order Pallet Type Summary filtered by their PalletTypeId field.
    ''' </summary>
    ''' <param name="value">A integer value used to filter records for the list as a datatable.</param>
    ''' <returns>System.Data.DataTable</returns>
    Public Function ListAsDataTableByPalletTypeId(value As Integer, deletedDate As System.DateTime) As System.Data.DataTable
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        ' The DeletedDate cutoff and pallet type conditions match
        ' MasterPurchaseOrderPalletTypeSummarysByPalletTypeId, so both forms cover the same rows.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMasterPurchaseOrderPalletTypeSummarysByPalletTypeId(value As Integer, deletedDate As System.DateTime) As List(Of MasterPurchaseOrderPalletTypeSummary)
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return Me.ListAsMasterPurchaseOrderPalletTypeSummarys(filterArgs)
    End Function

    Public Function FetchListForComboControlByPalletTypeId(value As Integer, deletedDate As System.DateTime) As System.Data.DataTable
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Filters on the DeletedDate cutoff alone; the by-date data table, list and combo methods
    ''' below use the same single condition.
    ''' </summary>
    Public Function MasterPurchaseOrderPalletTypeSummarysByDeletedDate(value As Date) As IQueryable(Of MasterPurchaseOrderPalletTypeSummary)
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.MasterPurchaseOrderPalletTypeSummarys(filterArgs)
    End Function

    ''' <summary>
    ''' Used to return a DataTable of Master Purchase Order Pallet Type Summary filtered by their DeletedDate field.
    ''' </summary>
    ''' <param name="value">A datetime value used to filter records for the list as a datatable.</param>
    ''' <returns>System.Data.DataTable</returns>
    Public Function ListAsDataTableByDeletedDate(value As Date) As System.Data.DataTable
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMasterPurchaseOrderPalletTypeSummarysByDeletedDate(value As Date) As List(Of MasterPurchaseOrderPalletTypeSummary)
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsMasterPurchaseOrderPalletTypeSummarys(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As System.Data.DataTable
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Counts through the base RecordCount with the same filters as the matching list methods, so a
    ''' count and a list built with equal arguments cover the same rows.
    ''' </summary>
    Public Function RecordCountByMasterPurchaseOrderId(value As Integer, deletedDate As System.DateTime) As Integer
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MasterPurchaseOrderId("=") = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPalletTypeId(value As Integer, deletedDate As System.DateTime) As Integer
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As MasterPurchaseOrderPalletTypeSummary.FilterArguments = New MasterPurchaseOrderPalletTypeSummary.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' All four constructors pass their arguments to the base class; NewCommon below sets this
    ''' class's name and deleted-date handling.
    ''' </summary>
    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.new(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.new(transaction)
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)
        MyBase.new(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then sets the words used in this class's messages, such as the
    ''' delete failure text, and turns on DeletedDate handling in the base class.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Same column list as FieldNames.OpenRecordSelect and the list queries, in the order
    ''' mDataTableInit defines the columns.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  MasterPurchaseOrderPalletTypeSummaryId, MasterPurchaseOrderId, PalletTypeID, Quantity, GSTApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderPalletTypeSummary]"
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary; setting it creates the row if needed, copies the values in,
    ''' and derives OldId, mbIsNew and RecordIsDeleted from them.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(Value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            ' OldId takes the incoming id so a later save updates that row; an id of 0 marks the
            ' record new and routes the save to an INSERT.
            Me.OldId = Me.ID
            ' CInt on the raw column throws InvalidCastException if the dictionary leaves the id
            ' as DBNull, unlike the ID property, which reads DBNull as 0.
            mbIsNew = (CInt(mDataRow("MasterPurchaseOrderPalletTypeSummaryId")) = 0)
            Me.RecordIsDeleted = Not (Me.DeletedDate = Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema every row uses; names and types must match the SELECT lists and
    ''' parameter types, and the defaults are what AddNew starts from.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim myColumn As DataColumn
        Dim myDataTable As DataTable
        mDataTable = New DataTable
        myDataTable = mDataTable

        myColumn = New DataColumn("MasterPurchaseOrderPalletTypeSummaryId", GetType(Integer))
        ' Id 0 marks an unsaved row: OpenRecord rejects it, and the RecordData setter reads it as
        ' new.
        myColumn.DefaultValue = 0
        myDataTable.Columns.Add(myColumn)

        myColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
        ' -1 is the no-record marker that the lazy MasterPurchaseOrder and PalletType properties
        ' turn into a blank new object.
        myColumn.DefaultValue = -1
        myDataTable.Columns.Add(myColumn)

        myColumn = New DataColumn("PalletTypeID", GetType(Integer))
        myColumn.DefaultValue = -1
        myDataTable.Columns.Add(myColumn)

        myColumn = New DataColumn("Quantity", GetType(Integer))
        myColumn.DefaultValue = 0
        myDataTable.Columns.Add(myColumn)

        myColumn = New DataColumn("GSTApplicable", GetType(Boolean))
        myColumn.DefaultValue = False
        myDataTable.Columns.Add(myColumn)

        myColumn = New DataColumn("ChargeRate", GetType(Decimal))
        myColumn.DefaultValue = 0
        myDataTable.Columns.Add(myColumn)

        myColumn = New DataColumn("DeletedDate", GetType(Date))
        ' Matches the value AddNew writes and the DeletedDate setter treats as not deleted.
        myColumn.DefaultValue = Constants.EmptyDateValue
        myDataTable.Columns.Add(myColumn)

        myColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
        ' No default, so the column is DBNull until AddNew or a read fills it.
        myDataTable.Columns.Add(myColumn)

        myColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
        myColumn.DefaultValue = Nothing
        myDataTable.Columns.Add(myColumn)
    End Sub

    ''' <summary>
    ''' Builds typed filter conditions for this table: each property setter adds a condition on its
    ''' column with the given operator, "=" by default, and each getter reads the value back, or a
    ''' default when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new filter starts with the base class's default DeletedDate parameter for this
            ' table, so queries built from a fresh filter carry that condition unless it is
            ' cleared.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.DeletedDate))
        End Sub

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' Filters on the summary's own id column; RecordExists, OpenRecord, DeleteRecord
                ' and IsTimeStampCurrent all identify rows through it.
                Return GetFilterValue(Of Integer)(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.MasterPurchaseOrderPalletTypeSummaryId), 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.MasterPurchaseOrderPalletTypeSummaryId), DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property MasterPurchaseOrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, MasterPurchaseOrderPalletTypeSummary.DISPLAY_FIELDNAME, 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, MasterPurchaseOrderPalletTypeSummary.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, MasterPurchaseOrderPalletTypeSummary.FieldNames.PalletTypeId, 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, MasterPurchaseOrderPalletTypeSummary.FieldNames.PalletTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.Quantity), 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.Quantity), DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, MasterPurchaseOrderPalletTypeSummary.FieldNames.GstApplicable, False)
            End Get
            Set(Value As Boolean)
                SetFilter(TABLE_NAME, MasterPurchaseOrderPalletTypeSummary.FieldNames.GstApplicable, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property ChargeRate(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.ChargeRate), 0)
            End Get
            Set(Value As Decimal)
                SetFilter(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.ChargeRate), DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.DeletedDate), Nothing)
            End Get
            Set(Value As Date)
                SetFilter(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.DeletedDate), DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            ' Sets a from-to range on DeletedDate through the base SetDateRange instead of a
            ' single comparison.
            SetDateRange(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.DeletedDate), fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.CreatedDateTime), Nothing)
            End Get
            Set(Value As Date)
                SetFilter(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.CreatedDateTime), DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.CreatedDateTime), fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Matches the stamp as binary; IsTimeStampCurrent pairs it with Id to test whether a row
        ''' is unchanged.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.ConcurTimeStamp), Nothing)
            End Get
            Set(Value As Byte())
                SetFilter(TABLE_NAME, NameOf(MasterPurchaseOrderPalletTypeSummary.FieldNames.ConcurTimeStamp), DbType.Binary, Value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Column names for this table; Id and MasterPurchaseOrderPalletTypeSummaryId hold the same
    ''' name, and ToArray lists only the second, so no column appears twice.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "MasterPurchaseOrderPalletTypeSummaryId"
        Public Const MasterPurchaseOrderPalletTypeSummaryId As String = "MasterPurchaseOrderPalletTypeSummaryId"
        Public Const MasterPurchaseOrderId As String = MasterPurchaseOrderPalletTypeSummary.DISPLAY_FIELDNAME
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const Quantity As String = "Quantity"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const ChargeRate As String = "ChargeRate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Must stay equal to GetOpenRecordSelect and the full-column list queries.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  MasterPurchaseOrderPalletTypeSummaryId, MasterPurchaseOrderId, PalletTypeID, Quantity, GSTApplicable, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderPalletTypeSummary]"

        ''' <summary>
        ''' The order matches mDataTableInit and the SELECT lists; GetFieldNames and InitDataRow
        ''' both use it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.MasterPurchaseOrderPalletTypeSummaryId, FieldNames.MasterPurchaseOrderId, FieldNames.PalletTypeId, FieldNames.Quantity, FieldNames.GstApplicable, FieldNames.ChargeRate, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class
End Class
