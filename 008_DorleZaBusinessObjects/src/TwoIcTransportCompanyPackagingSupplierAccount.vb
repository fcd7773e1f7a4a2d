' Maps one table row onto the DataRow in mDataRow, with properties over its columns and lazily
' loaded TransportCompany and PackagingMaterialSupplier objects. A local save validates, builds an
' INSERT or a timestamp-guarded UPDATE, reads back the key and ConcurTimeStamp, audits, accepts
' the row's changes and broadcasts. Local deletes open the record, check DeleteRecordOK and
' DeleteChildren, then run the base delete command. Lists and fetches join fixed SELECT text with
' a WHERE clause built from the nested FilterArguments, whose constructor presets a DeletedDate
' parameter. OldId must hold the key the row was loaded or last saved under, since updates and
' timestamp checks target it.
Imports System.Runtime.Serialization
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core


''' <summary>Represents 'Two Ic Transport Company Packaging Supplier Account' records.</summary>
<DataContract()> _
Public Class TwoIcTransportCompanyPackagingSupplierAccount
  Inherits BaseBusinessClass


  ''' <summary>
  ''' Each row links one transport company to one packaging material supplier, and the pair must
  ''' be unique (see ValidateRecordUsingDatabase). Rows are soft-deleted through DeletedDate.
  ''' Updates are guarded by ConcurTimeStamp. WebService and Sync clients send saves, deletes and
  ''' lists to DalvaVanProvider instead of the database.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = ""

  ''' <summary>
  ''' Copied into ClassNameAsWords by NewCommon, so this is the name shown in messages built from
  ''' ClassNameAsWords, such as the lazy properties' open errors and DeleteRecord's guard message.
  ''' </summary>
  Public Const ClassNameToText As String = "Two Ic Transport Company Packaging Supplier Account"

  ''' <summary>
  ''' Besides naming the table, this is the key every FilterArguments property passes to
  ''' GetFilterValue, SetFilter and SetDateRange, which ties each filter to this table.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[TwoICTransportCompanyPackagingSupplierAccount]"

  ''' <summary>
  ''' Both joins are LEFT OUTER, so a link whose company or supplier row is missing still appears,
  ''' with a null description in that column.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT TwoICTransportCompanyPackagingSupplierAccountId,  TransportCompany.TransportCompanyDescription As [Transport Company Transport Company Description],  PackagingMaterialSupplier.PackagingMaterialSupplierDescription As [Packaging Material Supplier Packaging Material Supplier Description] FROM [dbo].[TwoICTransportCompanyPackagingSupplierAccount] LEFT OUTER JOIN TransportCompany ON [dbo].[TwoICTransportCompanyPackagingSupplierAccount].TransportCompanyId = TransportCompany.TransportCompanyId LEFT OUTER JOIN PackagingMaterialSupplier ON [dbo].[TwoICTransportCompanyPackagingSupplierAccount].PackagingMaterialSupplierId = PackagingMaterialSupplier.PackagingMaterialSupplierId"

  ''' <summary>
  ''' Kept apart from LIST_SQL because ListAsDataTable hands the select, WHERE and ORDER BY text to
  ''' Data.CreateCommand as separate arguments.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TransportCompany.TransportCompanyDescription, PackagingMaterialSupplier.PackagingMaterialSupplierDescription"

  ''' <summary>
  ''' Returns this class's own FilterArguments, so arguments created through the base carry the
  ''' preset DeletedDate parameter and the typed column properties below.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

    Return New FilterArguments()

  End Function

  ''' <summary>
  ''' Translates a property into its column for filter expressions; only ID is renamed, to the key
  ''' column. For example a member named AccountNumber yields AccountNumber, while TransportCompany,
  ''' UniqueDescription or any other unlisted name throws NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

    Select Case m.Name

      Case "ID" : Return "TwoICTransportCompanyPackagingSupplierAccountId"
      Case "TransportCompanyId" : Return "TransportCompanyId"
      Case "PackagingMaterialSupplierId" : Return "PackagingMaterialSupplierId"
      Case "AccountNumber" : Return "AccountNumber"
      Case "DeletedDate" : Return "DeletedDate"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"

      Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

    End Select

  End Function

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Reading UniqueDescription reaches both lazy related-record properties, so ToString can open
  ''' records from the database and can throw ApplicationException when a linked id cannot be
  ''' opened.
  ''' </summary>
  Public Overrides Function ToString() As String

    Return Me.UniqueDescription

  End Function

  ''' <summary>
  ''' Joins the company's and the supplier's own UniqueDescription with a comma and a space; with
  ''' descriptions X and Y the result is "X, Y". The builder starts empty, so nothing is prepended
  ''' before the company part.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get

      Dim sUniqueDescription As New Text.StringBuilder

      If sUniqueDescription.Length > 0 Then sUniqueDescription.Append(", ")
      sUniqueDescription.Append(TransportCompany.UniqueDescription)
      If sUniqueDescription.Length > 0 Then sUniqueDescription.Append(", ")
      sUniqueDescription.Append(PackagingMaterialSupplier.UniqueDescription)

      Return sUniqueDescription.ToString

    End Get
  End Property

  ''' <summary>
  ''' FindMember and DisplayMember both return DISPLAY_FIELDNAME, so changing that constant changes
  ''' both.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember() As String
    Get

      Return DISPLAY_FIELDNAME

    End Get
  End Property

  ''' <summary>
  ''' PrimaryKeyFieldName and ValueMember name the same key column that ID reads and writes.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get

      Return "TwoICTransportCompanyPackagingSupplierAccountId"

    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get

      Return "TwoICTransportCompanyPackagingSupplierAccountId"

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
  ''' A DBNull key reads as 0, matching the column default; RecordData treats 0 as a new record and
  ''' OpenRecord refuses it.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("TwoICTransportCompanyPackagingSupplierAccountId")) = True Then Return 0
      Return mDataRow("TwoICTransportCompanyPackagingSupplierAccountId")

    End Get
    Set(ByVal value As Object)
      ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
      If value Is Nothing OrElse IsDBNull(value) = True Then
        mDataRow("TwoICTransportCompanyPackagingSupplierAccountId") = DBNull.Value
      Else
        mDataRow("TwoICTransportCompanyPackagingSupplierAccountId") = value
      End If
    End Set
  End Property

  <DisplayName("Transport Company"), _
 RadPropertyKey("[dbo].[TwoICTransportCompanyPackagingSupplierAccount]", "TransportCompanyId"), _
 Required(ErrorMessage:="Transport Company is required"), _
 UIHint("DDLTransportCompanys"), _
 RadListFilter(True)> _
  Public Property TransportCompanyId() As Integer
    Get
      ' CInt works on a fresh row because the column defaults to -1 rather than DBNull.
      Return CInt(mDataRow("TransportCompanyId"))

    End Get
    Set(ByVal value As Integer)
      ' Only the id changes here; the cached TransportCompany object is reloaded on its next read
      ' because its ID no longer matches.
      mDataRow("TransportCompanyId") = value
    End Set
  End Property

  ''' <summary>
  ''' Cache for the TransportCompany property, created against the same mSysArgs and transaction as
  ''' this object.
  ''' </summary>
  Private _transportCompany As TransportCompany
  Public ReadOnly Property TransportCompany() As TransportCompany
    Get
      ' First use creates a blank TransportCompany; the block below then opens the record
      ' TransportCompanyId points to.
      If _transportCompany Is Nothing Then
        _transportCompany = New TransportCompany(mSysArgs, mDbTransaction)
        _transportCompany.AddNew()
      End If

      With _transportCompany

        ' Reloads only when the cached object's ID differs from TransportCompanyId. For example,
        ' after TransportCompanyId changes from 3 to 7 the next read opens record 7. A blank
        ' object has ID 0, which differs from the -1 default, so with no company chosen each read
        ' calls AddNew again.
        If CInt(.ID) <> TransportCompanyId Then

          If TransportCompanyId = -1 Then
            .AddNew()
          Else
            Dim openResult As IMethodResult = .OpenRecord(TransportCompanyId)
            If openResult.Result <> IMethodResult.MethodResultStatus.OK Then
              ' The cache is dropped before throwing, so the next read starts over with a fresh
              ' blank object instead of the one whose open failed.
              _transportCompany = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
            End If
          End If

        End If

      End With

      Return _transportCompany

    End Get
  End Property

  <DisplayName("Packaging Material Supplier"), _
 RadPropertyKey("[dbo].[TwoICTransportCompanyPackagingSupplierAccount]", "PackagingMaterialSupplierId"), _
 Required(ErrorMessage:="Packaging Material Supplier is required"), _
 UIHint("DDLPackagingMaterialSuppliers"), _
 RadListFilter(True)> _
  Public Property PackagingMaterialSupplierId() As Integer
    Get
      Return CInt(mDataRow("PackagingMaterialSupplierId"))

    End Get
    Set(ByVal value As Integer)
      mDataRow("PackagingMaterialSupplierId") = value
    End Set
  End Property

  ''' <summary>
  ''' Mirrors the TransportCompany cache for the supplier: built blank on first use, reopened when
  ''' its ID differs from PackagingMaterialSupplierId, reset blank for -1, and cleared before
  ''' throwing if the open fails.
  ''' </summary>
  Private _packagingMaterialSupplier As PackagingMaterialSupplier
  Public ReadOnly Property PackagingMaterialSupplier() As PackagingMaterialSupplier
    Get
      If _packagingMaterialSupplier Is Nothing Then
        _packagingMaterialSupplier = New PackagingMaterialSupplier(mSysArgs, mDbTransaction)
        _packagingMaterialSupplier.AddNew()
      End If

      With _packagingMaterialSupplier

        If CInt(.ID) <> PackagingMaterialSupplierId Then

          If PackagingMaterialSupplierId = -1 Then
            .AddNew()
          Else
            Dim openResult As IMethodResult = .OpenRecord(PackagingMaterialSupplierId)
            If openResult.Result <> IMethodResult.MethodResultStatus.OK Then
              _packagingMaterialSupplier = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
            End If
          End If

        End If

      End With

      Return _packagingMaterialSupplier

    End Get
  End Property

  <DisplayName("Account Number"), _
 RadPropertyKey("[dbo].[TwoICTransportCompanyPackagingSupplierAccount]", "AccountNumber"), _
 StringLength(100), _
 Required(ErrorMessage:="Account Number is required")> _
  Public Property AccountNumber() As String
    Get
      ' CStr does not meet DBNull on a row built from this class's table, because the column
      ' defaults to an empty string.
      Return CStr(mDataRow("AccountNumber"))

    End Get
    Set(ByVal value As String)
      ' VB's Trim turns Nothing into an empty string and strips both ends, so whitespace-only
      ' input is stored as empty and then rejected by ValidateRecord.
      mDataRow("AccountNumber") = Trim(value)
    End Set
  End Property

  <DisplayName("Deleted Date"), _
 RadPropertyKey("[dbo].[TwoICTransportCompanyPackagingSupplierAccount]", "DeletedDate"), _
 DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public Property DeletedDate() As Date
    Get
      ' The column defaults to EmptyDateValue, which marks a record that is not deleted; any other
      ' value is a deletion date.
      Return CDate(mDataRow("DeletedDate"))

    End Get
    Set(ByVal Value As Date)
      ' Nothing (Date's default) is normalised to EmptyDateValue, so clearing the date and setting
      ' EmptyDateValue both leave RecordIsDeleted False; any other date sets it True in step with
      ' the stored value.
      If Value = Nothing Then Value = Constants.EmptyDateValue
      RecordIsDeleted = (Value <> Constants.EmptyDateValue)
      mDataRow("DeletedDate") = Value
    End Set
  End Property

  <DisplayName("Created Date Time"), _
 RadPropertyKey("[dbo].[TwoICTransportCompanyPackagingSupplierAccount]", "CreatedDateTime"), _
 DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' The column has no default, so a row not filled by AddNew or by a load can hold DBNull;
      ' that reads as Nothing, which for Date is its minimum value.
      If IsDBNull(mDataRow("CreatedDateTime")) = True Then Return Nothing
      Return CDate(mDataRow("CreatedDateTime"))

    End Get
  End Property

  <DisplayName("Concur Time Stamp"), _
 RadPropertyKey("[dbo].[TwoICTransportCompanyPackagingSupplierAccount]", "ConcurTimeStamp"), _
 UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp() As [Byte]()
    Get
      ' A DBNull stamp, as on a new row, reads as Nothing.
      If IsDBNull(mDataRow("ConcurTimeStamp")) = True Then Return Nothing
      Return CType(mDataRow("ConcurTimeStamp"), Byte())

    End Get
    Set(value() As Byte)
      ' SaveRecord writes the command's output stamp here after each successful write, so the next
      ' UPDATE compares against the latest stamp.
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property

  ''' <summary>
  ''' Replaces mDataRow with a fresh row from CreateDataRow, discarding any record this object held;
  ''' the cached related objects stay and are reconciled on their next read.
  ''' </summary>
  Public Overrides Sub AddNew()

    mbIsNew = True
    ' OldId 0 means no stored row is targeted yet; the insert path does not use it, and SaveRecord
    ' sets it after the first save.
    OldId = 0
    RecordIsDeleted = False

    Me.mDataRow = Me.CreateDataRow()

    ' Stamped from this machine's clock; the INSERT column list leaves CreatedDateTime out, so the
    ' insert does not write this value.
    mDataRow("CreatedDateTime") = Date.Now

    mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

  End Sub

  ''' <summary>
  ''' Keeps every field value but turns the object into a new, unsaved record, so the next
  ''' SaveRecord inserts a copy with its own identity. The stamp left in the row is not sent,
  ''' because the insert's ConcurTimeStamp parameter is output-only.
  ''' </summary>
  Public Overrides Sub Clone()

    mbIsNew = True
    OldId = 0

    mDataRow("TwoICTransportCompanyPackagingSupplierAccountId") = 0

  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

    Return MyBase.RecordExists(filterArgs)

  End Function

  Public Overrides Function RecordExists(ByVal value As Object) As Boolean

    ' DBNull means no record; any other value goes through CInt, so Nothing becomes 0 and a value
    ' CInt cannot convert throws.
    If IsDBNull(value) Then Return False

    Dim filterArgs As New TwoIcTransportCompanyPackagingSupplierAccount.FilterArguments

    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With

    Return RecordExists(filterArgs)

  End Function

  ''' <summary>
  ''' Builds a throwaway instance only to get a blank row from its mDataTable, with this class's
  ''' columns and defaults, and passes it with the FieldNames list to the base as the sample for
  ''' dataRow.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

    Dim newBusinessObjectInstance As New TwoIcTransportCompanyPackagingSupplierAccount(mSysArgs, mDbTransaction)

    Dim sampleDataRow As DataRow = newBusinessObjectInstance.mDataTable.NewRow

    MyBase.InitDataRow(dataRow, sampleDataRow, TwoIcTransportCompanyPackagingSupplierAccount.FieldNames.ToArray)

  End Sub

  ''' <summary>
  ''' Delegates to the base lookup with Integer as the key type, so the result comes back already
  ''' typed.
  ''' </summary>
  Public Function GetIdByCode(ByVal value As String) As Integer

    Return MyBase.GetIdByCode(Of Integer)(value)

  End Function

  Public Overrides Function GetFieldNames() As String()

    Return TwoIcTransportCompanyPackagingSupplierAccount.FieldNames.ToArray

  End Function

  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

    ' CInt turns Nothing and 0 alike into 0, which is refused before any query; any other id is
    ' opened through a single equality filter on the key.
    If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.NotOK, "Unable to open record where Id has not been specified.")

    Dim filterArgs As New TwoIcTransportCompanyPackagingSupplierAccount.FilterArguments

    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With

    Return OpenRecordByFilterArguments(filterArgs)

  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Looks a record up by its company and supplier pair, the same pair ValidateRecordUsingDatabase
  ''' refuses to duplicate.
  ''' </summary>
  Public Function OpenRecordByTransportCompanyIdPackagingMaterialSupplierId(ByVal transportCompanyId As Int32, ByVal packagingMaterialSupplierId As Int32) As IMethodResult

    Dim filterArgs As New TwoIcTransportCompanyPackagingSupplierAccount.FilterArguments

    With filterArgs
      .ClearFilterParameters()
      .TransportCompanyId("=") = transportCompanyId
      .PackagingMaterialSupplierId("=") = packagingMaterialSupplierId
      Return OpenRecordByFilterArguments(filterArgs)

    End With

  End Function

  ''' <summary>
  ''' Existence check on the same pair, through the filter-arguments overload of RecordExists.
  ''' </summary>
  Public Function RecordExistsForTransportCompanyIdPackagingMaterialSupplierId(ByVal transportCompanyId As Int32, ByVal packagingMaterialSupplierId As Int32) As Boolean

    Dim filterArgs As New TwoIcTransportCompanyPackagingSupplierAccount.FilterArguments

    With filterArgs
      .ClearFilterParameters()
      .TransportCompanyId("=") = transportCompanyId
      .PackagingMaterialSupplierId("=") = packagingMaterialSupplierId
      Return RecordExists(filterArgs)

    End With

  End Function

  Public Overrides Function SaveRecord() As IMethodResult

    Return MyBase.SaveRecord()

  End Function

#Region "Web Service Savability"

  ''' <summary>
  ''' The audit and broadcast action is chosen before saving, because mbIsNew is cleared once an
  ''' insert succeeds and the insert must still be reported as new.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

    Dim result As IMethodResult = New MethodResult

    Dim eSaveAction As IObjectEvents.zalbeRexAction

    If Me.mbIsNew = True Then
      eSaveAction = IObjectEvents.zalbeRexAction.SoftActionNew
    Else
      eSaveAction = IObjectEvents.zalbeRexAction.SoftActionEdit
    End If

    ' Remote clients skip local validation and concurrency checks; DalvaVanProvider does the
    ' whole save. ID is broadcast as it stands on this object.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Sync

        Dim saveMethodResult As New MethodResult()

        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveMethodResult.ErrorMessage) Then

          If broadCastEvents Then Me.Broadcast(eSaveAction, Me.ID)
          ' Broadcast and OK only follow a successful provider call; a failed call returns the
          ' Exception status.
          saveMethodResult.Result = IMethodResult.MethodResultStatus.OK

        Else
          saveMethodResult.Result = IMethodResult.MethodResultStatus.Exception
        End If

        Return saveMethodResult

      Case Else

#End Region

        ' Cleared on each local save, so it ends True only when this save's command affected no
        ' rows.
        Me.ReOpenRequired = False

        ' Field rules and database checks feed one list, so the caller gets every problem at once
        ' and nothing is written while any remain.
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
          Return New MethodResult(errors)
        End If

        ' With validation passed but no pending changes, the save reports OK without sending a
        ' command.
        If Me.HasChanges = False Then
          Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

        Try

          ' mbIsNew selects INSERT or UPDATE and also sets the direction of the timestamp
          ' parameter.
          Dim dbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

          ' Zero affected rows means nothing was written, as when the UPDATE's id and timestamp
          ' condition matches no row; ReOpenRequired tells the caller to reload before trying
          ' again.
          If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
            Me.ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.NoChanges)
          End If

          If mbIsNew Then
            ' Only an insert needs the key read back, which SCOPE_IDENTITY put into ReturnId; an
            ' update also fills ReturnId, but only with the id it already had.
            Me.mDataRow("TwoICTransportCompanyPackagingSupplierAccountId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
          End If

          ' The literal is non-empty, so the new stamp is always copied back; the next UPDATE's
          ' WHERE compares against this value.
          If "ConcurTimeStamp".Length > 0 Then Me.mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")

          ' Audit runs before AcceptChanges, while the row still holds its pending changes.
          Me.SaveRecordAudit(eSaveAction)

          ' Marks the current values as the row's original values.
          Me.mDataRow.AcceptChanges()
          If broadCastEvents Then Me.Broadcast(eSaveAction, Me.ID)

          ' OldId now matches the saved key, so the next UPDATE and timestamp check target this
          ' row; clearing mbIsNew makes that next save an update.
          Me.OldId = Me.ID
          mbIsNew = False

          result.Result = IMethodResult.MethodResultStatus.OK

        Catch ex As Exception

          ' Any exception during the write, audit or broadcast is returned as a failed result
          ' rather than thrown.
          result = New MethodResult("Error Saving Two Ic Transport Company Packaging Supplier Account", ex)

        End Try

        Return result

#Region "Web Service Savability"

    End Select

#End Region

  End Function

  ''' <summary>
  ''' Synchronises link rows from a checked list on a parent: checked ids gain a link to the parent,
  ''' unchecked ids lose theirs. Remote clients hand the whole job to DalvaVanProvider.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

#Region "Web Service Savability"

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Sync

        Dim result As New MethodResult()

        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
          result.Result = IMethodResult.MethodResultStatus.OK
        Else
          result.Result = IMethodResult.MethodResultStatus.Exception
        End If

        Return result

      Case Else

#End Region

        ' parentObjectTypeName decides which column holds the parent and which the associate. For
        ' example, with TransportCompany, parent 4, checked 9 and 11 and unchecked 12, links 4/9
        ' and 4/11 are added if absent and link 4/12 is deleted.
        Dim theParentId As Int32 = CInt(parentId)

        ' Two IC Transport Company Packaging Supplier Accounts
        Dim record As TwoIcTransportCompanyPackagingSupplierAccount
        Dim theAssociateId As Int32
        Dim recordFilterArguments As New FilterArguments()
        With recordFilterArguments

          For index As Integer = 0 To checkedValues.Length - 1

            theAssociateId = CInt(checkedValues(index))

            .ClearFilterParameters()

            Select Case parentObjectTypeName

              Case "TransportCompany"
                .TransportCompanyId("=") = theParentId
                .PackagingMaterialSupplierId("=") = theAssociateId
              Case "PackagingMaterialSupplier"
                .PackagingMaterialSupplierId("=") = theParentId
                .TransportCompanyId("=") = theAssociateId
            End Select


            If Me.RecordExists(recordFilterArguments) = False Then

              ' AddNew replaces this object's row, so whatever record it held before is lost; each
              ' missing link is built and saved on this same object in turn.
              Me.AddNew()

              ' The filter getters return the stored value whatever operator is passed, so these
              ' copy the pair just set on the filter into the new row.
              Me.TransportCompanyId = .TransportCompanyId("=")
              Me.PackagingMaterialSupplierId = .PackagingMaterialSupplierId("=")

              ' Saved without broadcasting; the first failure stops the loop and is returned,
              ' leaving links already saved in place.
              Dim methodResult1 As IMethodResult = Me.SaveRecord(False)
              If methodResult1.Result <> IMethodResult.MethodResultStatus.OK Then Return methodResult1

            End If

          Next

          For index As Integer = 0 To unCheckedValues.Length - 1

            theAssociateId = CInt(unCheckedValues(index))

            .ClearFilterParameters()
            Select Case parentObjectTypeName

              Case "TransportCompany"
                .TransportCompanyId("=") = theParentId
                .PackagingMaterialSupplierId("=") = theAssociateId
              Case "PackagingMaterialSupplier"
                .PackagingMaterialSupplierId("=") = theParentId
                .TransportCompanyId("=") = theAssociateId

            End Select


            If RecordExists(recordFilterArguments) = True Then

              ' EnforceDelete is set before the delete and is not reset afterwards, so later
              ' deletes through this object also run with it on.
              Me.EnforceDelete = True
              Dim methodResults5 As IMethodResult = Me.DeleteRecordsByFilterArguments(recordFilterArguments, False, True)
              If methodResults5.Result <> IMethodResult.MethodResultStatus.OK Then Return methodResults5

            End If

          Next index

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    End Select

  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' Command text depends on mbIsNew while parameter directions depend on bIsInsert; SaveRecord
  ''' passes mbIsNew for both, so they agree.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

    Dim myDbCommand As DbCommand
    If Me.mbIsNew = True Then
      myDbCommand = Me.CreateInsertDbCommand(myDb)
    Else
      myDbCommand = Me.CreateUpdateDbCommand(myDb)
    End If

    Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

    Return myDbCommand

  End Function

  ''' <summary>
  ''' CreatedDateTime and ConcurTimeStamp are not in the column list; the trailing SELECT reads the
  ''' new identity and the stored stamp into output parameters.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand

    Dim sqlString As New Text.StringBuilder
    sqlString.Append("INSERT INTO [dbo].[TwoICTransportCompanyPackagingSupplierAccount](")
    sqlString.Append("TransportCompanyId")
    sqlString.Append(", PackagingMaterialSupplierId")
    sqlString.Append(", AccountNumber")
    sqlString.Append(", DeletedDate")
    sqlString.Append(") VALUES(")
    sqlString.Append(" @TransportCompanyId")
    sqlString.Append(", @PackagingMaterialSupplierId")
    sqlString.Append(", @AccountNumber")
    sqlString.Append(", @DeletedDate")
    ' SCOPE_IDENTITY returns the identity created in this scope, so identities created by triggers
    ' are not picked up.
    sqlString.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TwoICTransportCompanyPackagingSupplierAccount] WHERE TwoICTransportCompanyPackagingSupplierAccountId= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(sqlString.ToString)

  End Function

  Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand

    Dim sqlString As New Text.StringBuilder
    sqlString.Append("UPDATE [dbo].[TwoICTransportCompanyPackagingSupplierAccount] SET ")
    ' The SET list comes from SaveRecordUpdateSQLGet; the WHERE needs both the loaded id and the
    ' stamp the row was read with, so a row changed elsewhere since then is left untouched and
    ' zero rows are reported.
    sqlString.Append(SaveRecordUpdateSQLGet())
    sqlString.Append(" WHERE TwoICTransportCompanyPackagingSupplierAccountId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' The follow-up SELECT runs whether or not the UPDATE matched, returning the row's current
    ' stamp.
    sqlString.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TwoICTransportCompanyPackagingSupplierAccount] WHERE TwoICTransportCompanyPackagingSupplierAccountId=@WhereId")

    Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sqlString.ToString)

    ' WhereId is OldId, not ID, so the update targets the key the row was loaded or last saved
    ' under.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)


    Return myDbCommand

  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

    ' These values come through the typed properties, so AccountNumber is already trimmed and
    ' DeletedDate already normalised.
    myDb.AddInParameter(myDbCommand, "TransportCompanyId", DbType.Int32, TransportCompanyId)
    myDb.AddInParameter(myDbCommand, "PackagingMaterialSupplierId", DbType.Int32, PackagingMaterialSupplierId)
    myDb.AddInParameter(myDbCommand, "AccountNumber", DbType.String, AccountNumber)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    ' The stamp parameter is added on the underlying SqlCommand, so this needs the Database to
    ' produce SQL Server commands; CType throws otherwise.
    Dim oConcurParam As SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

    ' An insert only receives a stamp; an update sends the current one for the WHERE and gets the
    ' new one back in the same parameter.
    If bIsInsert = True Then
      oConcurParam.Direction = ParameterDirection.Output
    Else
      oConcurParam.Direction = ParameterDirection.InputOutput
      oConcurParam.Value = ConcurTimeStamp
    End If

    ' ReturnId is an output on both paths; SaveRecord reads it only after an insert.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub

  ''' <summary>
  ''' Checks only this object's values, without the database. Ids of 0 or below fail, which covers
  ''' the -1 default; AccountNumber fails when empty, including whitespace-only input after the
  ''' setter's trim.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

    Dim errors As New List(Of IValidateRecordResult)

    If TransportCompanyId <= 0 Then errors.Add(New ValidateRecordResult("TransportCompanyId", "Transport Company must be specified."))

    If PackagingMaterialSupplierId <= 0 Then errors.Add(New ValidateRecordResult("PackagingMaterialSupplierId", "Packaging Material Supplier must be specified."))

    If String.IsNullOrEmpty(AccountNumber) = True Then errors.Add(New ValidateRecordResult("AccountNumber", "Account Number must be specified."))

    Return errors

  End Function

  ''' <summary>
  ''' Skips only the duplicate-pair query, and only for new records; edits are always checked, and
  ''' the timestamp check runs either way.
  ''' </summary>
  Public SkipDbUniquesness As Boolean

  ''' <summary>
  ''' Used only for the ConcurTimeStamp error that ValidateRecordUsingDatabase adds.
  ''' </summary>
  Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

  ''' <summary>
  ''' Adds database-level errors to the caller's list instead of returning its own, so SaveRecord
  ''' can report them together with ValidateRecord's.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

    If Not (Me.SkipDbUniquesness = True And Me.IsNew() = True) Then

      Dim myFilterArguments As New FilterArguments
      myFilterArguments.TransportCompanyId("=") = TransportCompanyId
      myFilterArguments.PackagingMaterialSupplierId("=") = PackagingMaterialSupplierId
      ' Excluding this record's own id keeps an edit from counting itself. For example, editing
      ' row 12 with pair 5/9 counts only other rows holding 5/9, while a new link for 5/9 has ID 0
      ' and, with row 12 holding 5/9, gets a count of 1 and an error.
      myFilterArguments.Id("<>") = CInt(ID)

      'begin new style 
      Dim count As Int32
      Using dbCmd As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, myFilterArguments, "SELECT COUNT(TwoICTransportCompanyPackagingSupplierAccountId) AS Tally FROM [dbo].[TwoICTransportCompanyPackagingSupplierAccount] ")

        count = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCmd, 0)

      End Using 'end new style

      If count > 0 Then
        errors.Add(New ValidateRecordResult("TwoICTransportCompanyPackagingSupplierAccountId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If

    End If

    ' Runs for new and existing records alike, after the uniqueness check.
    If Me.IsTimeStampCurrent() = False Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If

  End Sub

  Public Overrides Function IsTimeStampCurrent() As Boolean

    ' The literal is non-empty, so this early return never fires. The filter pairs OldId with the
    ' current stamp, and the base decides from it whether the stored row still carries that stamp.
    If "ConcurTimeStamp".Length = 0 Then Return True

    Dim myFilterArguments As New FilterArguments

    With myFilterArguments
      .ClearFilterParameters()
      .Id("=") = CInt(OldId)
      .ConcurTimeStamp("=") = ConcurTimeStamp
    End With

    Return MyBase.IsTimeStampCurrent(myFilterArguments)

  End Function

  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    ' value.Equals(0) compares against a boxed Integer, so only an Integer zero is refused here; a
    ' Long 0 or the string "0" passes, and on the local path OpenRecord then refuses it after
    ' CInt.
    If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.NotOK, "Unable to delete " & Me.ClassNameAsWords & " & record where TwoICTransportCompanyPackagingSupplierAccountId has not been specified.")

#Region "Web Service Savability"

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Sync

        Dim deleteMethodResult As IMethodResult = New MethodResult()

        ' Remote clients pass ignoreWarnings and EnforceDelete to DalvaVanProvider, which does the
        ' whole delete; broadcasting waits for its success.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, deleteMethodResult.ErrorMessage) Then

          If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.SoftActionDelete, value)
          deleteMethodResult.Result = IMethodResult.MethodResultStatus.OK

        Else
          deleteMethodResult.Result = IMethodResult.MethodResultStatus.Exception
        End If

        Return deleteMethodResult

      Case Else

#End Region

        Try

          ' Opening loads the record into this object, replacing its current data, so the checks
          ' below and the audit work on the row being deleted.
          Dim deleteResult As IMethodResult = Me.OpenRecord(value)

          ' A record whose DeletedDate is earlier than the server date counts as already deleted
          ' and returns OK with nothing written, unless EnforceDelete is set.
          If deleteResult.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
          End If

          ' An open failure is returned as is; the early return above needs a successful open.
          If deleteResult.Result <> IMethodResult.MethodResultStatus.OK Then Return deleteResult

          ' True is passed for ignoreWarnings whatever the caller gave, so only an error from
          ' DeleteRecordOK stops the delete here.
          deleteResult = Me.DeleteRecordOK(value, True)
          If deleteResult.Result <> IMethodResult.MethodResultStatus.OK Then Return deleteResult

          ' DeleteChildren deletes nothing in this class and returns OK.
          deleteResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If deleteResult.Result <> IMethodResult.MethodResultStatus.OK Then Return deleteResult

          Dim filterArgs As New FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
          End With

          Using dbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs) 'NOTE: CreateDeleteDbCommand will use EnforceDeleted setting as criteria
            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
          End Using

          ' Flagged and audited only after the delete command has run.
          Me.RecordIsDeleted = True
          Me.DeleteRecordAudit()

          If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.SoftActionDelete, value)

          Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception

          ' SQL Server error 547 is a constraint conflict; it becomes the application's
          ' foreign-key message, and any other exception a generic delete error.
          If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          End If

          Return New MethodResult("Error Deleting 'Two Ic Transport Company Packaging Supplier Account' Record: " & ex.Message, ex)

        End Try

#Region "Web Service Savability"

    End Select

#End Region

  End Function

  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

    ' Starts NotOK. Remote clients let DalvaVanProvider decide and fill the messages; locally this
    ' method adds no message itself, and the checks run in a fixed order: an error message returns
    ' NotOK, ignoreWarnings then returns OK, a warning message returns NotOK, otherwise OK.
    Dim deleteOkMethodResult As New MethodResult(IMethodResult.MethodResultStatus.NotOK)

#Region "Web Service Savability"

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Sync

        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteOkMethodResult.ErrorMessage, deleteOkMethodResult.WarningMessage, ignoreWarnings) Then
          deleteOkMethodResult.Result = IMethodResult.MethodResultStatus.OK
        Else
          deleteOkMethodResult.Result = IMethodResult.MethodResultStatus.NotOK
        End If

        Return deleteOkMethodResult

      Case Else

#End Region

        ' Check for warnings based on business rules
        Dim objectNameAsText As String = Me.ClassNameAsWords

        If Len(deleteOkMethodResult.ErrorMessage) > 0 Then
          Return deleteOkMethodResult
        End If

        If ignoreWarnings = True Then
          Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

        If Len(deleteOkMethodResult.WarningMessage) > 0 Then
          Return deleteOkMethodResult
        End If


        deleteOkMethodResult.Result = IMethodResult.MethodResultStatus.OK
        Return deleteOkMethodResult

#Region "Web Service Savability"

    End Select

#End Region

  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

    ' Hands the base a fresh instance built from mSysArgs alone to carry out the deletes of the
    ' listed ids.
    Return MyBase.DeleteRecordsByIds(New TwoIcTransportCompanyPackagingSupplierAccount(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

  End Function

  Public Overrides Function DeleteAllRecords() As IMethodResult

    ' Fresh arguments hold only the preset DeletedDate parameter, so every row that parameter
    ' admits is deleted, without broadcasting and without ignoring warnings.
    Dim filterArgs As New FilterArguments

    Return DeleteRecordsByFilterArguments(filterArgs, False, False)

  End Function

  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    Try


      ' No child records are deleted here; the method reports OK.
      Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Two Ic Transport Company Packaging Supplier Account", ex)
    End Try

  End Function

#Region "Delete Records..."

  ''' <summary>
  ''' With EnforceDelete set, the parameters preset by the FilterArguments constructor are cleared,
  ''' so the key filter the callers add stands alone; otherwise the preset DeletedDate parameter
  ''' stays in the filter.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments

    Dim filterArgs As New FilterArguments

    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If

    Return filterArgs

  End Function

  ''' <summary>
  ''' Deletes every link of one company through the base's filtered delete, using
  ''' GetDeleteFilterArguments so EnforceDelete shapes the filter.
  ''' </summary>
  Public Function DeleteRecordsByTransportCompanyId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.TransportCompanyId("=") = value

    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

  End Function

  ''' <summary>
  ''' Same as DeleteRecordsByTransportCompanyId, keyed on the supplier.
  ''' </summary>
  Public Function DeleteRecordsByPackagingMaterialSupplierId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.PackagingMaterialSupplierId("=") = value

    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

  End Function

#End Region

#Region "Reactivate Record/Child Records..."

  Public Overrides Sub ReActivateRecord(ByVal value As Object)

    ' The literal is non-empty, so this early exit never fires. The work is done on a separate
    ' instance, leaving this object's own data untouched.
    If "DeletedDate".Length = 0 Then Exit Sub

    Dim record As New TwoIcTransportCompanyPackagingSupplierAccount(mSysArgs, mDbTransaction)

    Dim methodResults As IMethodResult = record.OpenRecord(value)
    If methodResults.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(methodResults.ErrorMessage)

    ' Read before the date is cleared: one minute before this record's deletion time, so a record
    ' deleted at 10:30 passes 10:29.
    Dim reActivateChildRecordsDeletionDateTime As Date = record.DeletedDate.AddMinutes(-1)

    ' Clearing DeletedDate also clears RecordIsDeleted through the setter; a failed open or save
    ' is raised as ApplicationException.
    record.DeletedDate = Constants.EmptyDateValue
    methodResults = record.SaveRecord()
    If methodResults.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(methodResults.ErrorMessage)

    Me.ReActivateChildRecords(value, reActivateChildRecordsDeletionDateTime)

  End Sub

  ''' <summary>
  ''' Has an empty body, so ReActivateRecord restores only the link row itself.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

  End Sub

#End Region

#Region "Typed Object Fetches..."

  Public Function TwoIcTransportCompanyPackagingSupplierAccounts() As IQueryable(Of TwoIcTransportCompanyPackagingSupplierAccount)

    ' Fresh arguments, so only the preset DeletedDate parameter applies.
    Dim filterArgs As New FilterArguments
    Return TwoIcTransportCompanyPackagingSupplierAccounts(filterArgs)

  End Function

  ''' <summary>
  ''' Runs one query, then builds a separate object per row through OpenRecordByDataRow, sharing
  ''' mSysArgs and the transaction. The array is wrapped with AsQueryable, so further LINQ runs in
  ''' memory over the loaded objects, not in SQL.
  ''' </summary>
  Private Function TwoIcTransportCompanyPackagingSupplierAccounts(ByVal filterArgs As IFilterArguments) As IQueryable(Of TwoIcTransportCompanyPackagingSupplierAccount)

    Dim lResults As New List(Of TwoIcTransportCompanyPackagingSupplierAccount)
    Dim datTable As DataTable

    Dim sSelect As String = "SELECT  TwoICTransportCompanyPackagingSupplierAccountId, TransportCompanyId, PackagingMaterialSupplierId, AccountNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TwoICTransportCompanyPackagingSupplierAccount]"
    Dim sSort As String = String.Empty

    Using dbCmd As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSelect, sSort)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
    End Using

    Dim obj As TwoIcTransportCompanyPackagingSupplierAccount
    For Each dr As DataRow In datTable.Rows

      obj = New TwoIcTransportCompanyPackagingSupplierAccount(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(dr)
      lResults.Add(obj)

    Next

    Return lResults.ToArray.AsQueryable

  End Function

#End Region

#Region "List..."

  Public Overrides Function ListAsDataTable() As DataTable

    ' Fresh arguments, so only the preset DeletedDate parameter applies.
    Return ListAsDataTable(New FilterArguments)

  End Function

  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    ' Remote clients get the list from DalvaVanProvider; locally only an empty
    ' OptionalStringArgument is accepted, and any other value throws SystemException.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Sync
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select

    Dim sSelect, sOrderBy, sJoin As String

    Select Case filterArgs.OptionalStringArgument

      Case ""
        sSelect = LIST_SQL
        sOrderBy = LIST_SQL_ORDER_BY
        sJoin = ""

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

    End Select

    ' Both the WHERE text and the filter arguments go to Data.CreateCommand, together with the
    ' fixed select and order.
    Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

    Dim datTable As DataTable
    Using dbCmd As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sJoin)

      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)

    End Using 'end new style

    Return datTable

  End Function

  Public Overrides Function FetchListForComboControl() As DataTable

    Return FetchListForComboControl(New FilterArguments)

  End Function

  ''' <summary>
  ''' There is no remote branch here, unlike ListAsDataTable. Rows carry the key as ID and the
  ''' company description as Transport Company, sorted by that description; any
  ''' OptionalStringArgument other than empty throws.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

    Dim sSelect, sWhere, sOrder, sJoin As String

    Select Case filterArgs.OptionalStringArgument

      Case ""
        ' Filter
        sOrder = ""
        sJoin = ""

        ' Data
        sSelect = "SELECT  [dbo].[TwoICTransportCompanyPackagingSupplierAccount].TwoICTransportCompanyPackagingSupplierAccountId As [ID], [dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company] FROM [dbo].[TwoICTransportCompanyPackagingSupplierAccount]  LEFT OUTER JOIN [dbo].[TransportCompany] ON [dbo].[TwoICTransportCompanyPackagingSupplierAccount].TransportCompanyId = [dbo].[TransportCompany].TransportCompanyId"
        sOrder = " ORDER BY dbo.TransportCompany.TransportCompanyDescription ASC"

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

    End Select

    sWhere = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrder, sJoin)

  End Function


  ''' <summary>
  ''' Checks that the row's company and supplier pair does not already appear in datTable; the two
  ''' column names go through GetMappedFieldNames first, so the table may use mapped names.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, ByVal row As DataRow) As Boolean

    Dim fieldNames As String() = {"TransportCompanyId", "PackagingMaterialSupplierId"}
    fieldNames = Me.GetMappedFieldNames(fieldNames)
    Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)

  End Function

  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

    ' An empty order string is passed, leaving row order to the overload.
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)

  End Function

  Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

    ' Nothing is replaced with new arguments carrying the preset DeletedDate parameter. The INNER
    ' JOINs here drop links whose company or supplier row is missing, and the caller's orderBySql
    ' is passed through unchanged.
    If filterArgs Is Nothing Then filterArgs = New FilterArguments

    Dim sSelect, sWhere, sJoin As String

    Select Case filterArgs.OptionalStringArgument

      Case ""

        ' Data
        sSelect = "SELECT [dbo].[TwoICTransportCompanyPackagingSupplierAccount].TwoICTransportCompanyPackagingSupplierAccountId AS [ID], [dbo].[TransportCompany].TransportCompanyId, [dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company], [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierId, [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierDescription AS [Packaging Material Supplier], [dbo].[TwoICTransportCompanyPackagingSupplierAccount].AccountNumber AS [Account Number], [dbo].[TwoICTransportCompanyPackagingSupplierAccount].DeletedDate AS [Deleted Date], [dbo].[TwoICTransportCompanyPackagingSupplierAccount].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[TwoICTransportCompanyPackagingSupplierAccount]  INNER JOIN dbo.[TransportCompany] ON [dbo].[TwoICTransportCompanyPackagingSupplierAccount].[TransportCompanyId] = dbo.[TransportCompany].[TransportCompanyId] INNER JOIN dbo.[PackagingMaterialSupplier] ON [dbo].[TwoICTransportCompanyPackagingSupplierAccount].[PackagingMaterialSupplierId] = dbo.[PackagingMaterialSupplier].[PackagingMaterialSupplierId]"
        ' End Data

        ' Filter
        sJoin = ""
        ' End Filter

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

    End Select

    ' Where 
    sWhere = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sJoin)

  End Function
#End Region


#Region "Generic Fetches..."

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

    ' Remote clients delegate to DalvaVanProvider; locally no fetch name is defined, so every name
    ' throws SystemException.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Sync
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select

    Select Case fetchName

      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

    ' No method names are handled locally, so the local path sets errmsg and returns False for any
    ' name.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Sync
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select

    Select Case methodName

      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False

    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

    ' Same pattern for the DataSet overload: remote delegation, otherwise False with errMsg set.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.Sync
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End Select

    Select Case fetchName

      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False

    End Select

  End Function


#End Region

#Region "User Defined Functions..."

  Public Function ListAsTwoIcTransportCompanyPackagingSupplierAccounts() As List(Of TwoIcTransportCompanyPackagingSupplierAccount)

    ' Passes Nothing rather than new FilterArguments, so the preset DeletedDate parameter is not
    ' added here; Data.CreateCommand decides how Nothing is treated.
    Return ListAsTwoIcTransportCompanyPackagingSupplierAccounts(Nothing)

  End Function

  ''' <summary>
  ''' Same row-to-object loading as TwoIcTransportCompanyPackagingSupplierAccounts, but returns the
  ''' List itself instead of a queryable array.
  ''' </summary>
  Private Function ListAsTwoIcTransportCompanyPackagingSupplierAccounts(ByVal filterArgs As IFilterArguments) As List(Of TwoIcTransportCompanyPackagingSupplierAccount)

    Dim lResults As New List(Of TwoIcTransportCompanyPackagingSupplierAccount)
    Dim datTable As DataTable

    Dim sSelect As String = "SELECT  TwoICTransportCompanyPackagingSupplierAccountId, TransportCompanyId, PackagingMaterialSupplierId, AccountNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TwoICTransportCompanyPackagingSupplierAccount]"
    Dim sSort As String = String.Empty

    Using dbCmd As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSelect, sSort)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)

    End Using 'end new style

    Dim obj As TwoIcTransportCompanyPackagingSupplierAccount
    For Each dr As DataRow In datTable.Rows

      obj = New TwoIcTransportCompanyPackagingSupplierAccount(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(dr)
      lResults.Add(obj)

    Next

    Return lResults

  End Function

#End Region

#Region "Utility Functions..."

  ''' <summary>
  ''' Each ByTransportCompanyId helper adds DeletedDate &gt;= deletedDate and the company id to
  ''' fresh arguments; for example a date d keeps that company's links whose DeletedDate is d or
  ''' later. The helpers differ only in result shape: queryable objects, a DataTable, a List or
  ''' combo rows.
  ''' </summary>
  Public Function TwoIcTransportCompanyPackagingSupplierAccountsByTransportCompanyId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of TwoIcTransportCompanyPackagingSupplierAccount)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TransportCompanyId("=") = value

    Return Me.TwoIcTransportCompanyPackagingSupplierAccounts(filterArgs)

  End Function

  ''' <summary>
  ''' Goes through ListAsDataTable, so remote clients are served by DalvaVanProvider.
  ''' </summary>
  Public Function ListAsDataTableByTransportCompanyId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TransportCompanyId("=") = value

    Return Me.ListAsDataTable(filterArgs)

  End Function

  Public Function ListAsTwoIcTransportCompanyPackagingSupplierAccountsByTransportCompanyId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of TwoIcTransportCompanyPackagingSupplierAccount)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TransportCompanyId("=") = value

    Return Me.ListAsTwoIcTransportCompanyPackagingSupplierAccounts(filterArgs)

  End Function

  ''' <summary>
  ''' Combo rows for one company, with the same DeletedDate lower bound.
  ''' </summary>
  Public Function FetchListForComboControlByTransportCompanyId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TransportCompanyId("=") = value

    Return Me.FetchListForComboControl(filterArgs)

  End Function

  ''' <summary>
  ''' Supplier counterparts of the company helpers above, with the same DeletedDate &gt;= bound.
  ''' </summary>
  Public Function TwoIcTransportCompanyPackagingSupplierAccountsByPackagingMaterialSupplierId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of TwoIcTransportCompanyPackagingSupplierAccount)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialSupplierId("=") = value

    Return Me.TwoIcTransportCompanyPackagingSupplierAccounts(filterArgs)

  End Function

  Public Function ListAsDataTableByPackagingMaterialSupplierId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialSupplierId("=") = value

    Return Me.ListAsDataTable(filterArgs)

  End Function

  Public Function ListAsTwoIcTransportCompanyPackagingSupplierAccountsByPackagingMaterialSupplierId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of TwoIcTransportCompanyPackagingSupplierAccount)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialSupplierId("=") = value

    Return Me.ListAsTwoIcTransportCompanyPackagingSupplierAccounts(filterArgs)

  End Function

  Public Function FetchListForComboControlByPackagingMaterialSupplierId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialSupplierId("=") = value

    Return Me.FetchListForComboControl(filterArgs)

  End Function

  ''' <summary>
  ''' The ByDeletedDate helpers filter on the date bound alone, across all companies and suppliers.
  ''' </summary>
  Public Function TwoIcTransportCompanyPackagingSupplierAccountsByDeletedDate(ByVal value As Date) As IQueryable(Of TwoIcTransportCompanyPackagingSupplierAccount)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return Me.TwoIcTransportCompanyPackagingSupplierAccounts(filterArgs)

  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return Me.ListAsDataTable(filterArgs)

  End Function

  Public Function ListAsTwoIcTransportCompanyPackagingSupplierAccountsByDeletedDate(ByVal value As Date) As List(Of TwoIcTransportCompanyPackagingSupplierAccount)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return Me.ListAsTwoIcTransportCompanyPackagingSupplierAccounts(filterArgs)

  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return Me.FetchListForComboControl(filterArgs)

  End Function

  ''' <summary>
  ''' Counts through the base RecordCount with the same company and date filters the list helpers
  ''' use.
  ''' </summary>
  Public Function RecordCountByTransportCompanyId(ByVal value As Int32, ByVal deletedDate As Date) As Int32

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.TransportCompanyId("=") = value

    Return Me.RecordCount(filterArgs)

  End Function

  ''' <summary>
  ''' Supplier counterpart of RecordCountByTransportCompanyId; RecordCountByDeletedDate below uses
  ''' the date bound alone.
  ''' </summary>
  Public Function RecordCountByPackagingMaterialSupplierId(ByVal value As Int32, ByVal deletedDate As Date) As Int32

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialSupplierId("=") = value

    Return Me.RecordCount(filterArgs)

  End Function

  Public Function RecordCountByDeletedDate(ByVal value As Date) As Int32

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return Me.RecordCount(filterArgs)

  End Function


#End Region

  ' Class Level Filters
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Each property stores a filter under TABLE_NAME and its column, with arithOperator choosing
    ''' the comparison on set; the getter ignores the operator and returns the stored value or a
    ''' default.
    ''' </summary>
    Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Reads back 0 when no id filter is set.
        Return GetFilterValue(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "TwoICTransportCompanyPackagingSupplierAccountId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "TwoICTransportCompanyPackagingSupplierAccountId", DbType.Int32, value, arithOperator)
      End Set
    End Property

#Region "Read / Write Filter Properties (for fields without own class)"

    ''' <summary>
    ''' The read/write pairs below follow the Id pattern; their read defaults are 0, an empty
    ''' string, Date.MinValue or Nothing by type.
    ''' </summary>
    Public Property [TransportCompanyId](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "TransportCompanyId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "TransportCompanyId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property [PackagingMaterialSupplierId](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "PackagingMaterialSupplierId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "PackagingMaterialSupplierId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property [AccountNumber](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "AccountNumber", "")
      End Get
      Set(ByVal value As String)
        ' AccountNumber filters use DbType.AnsiString, while the save command sends the value as
        ' DbType.String.
        SetFilter(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "AccountNumber", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "DeletedDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Sets a from-to range on DeletedDate through the base SetDateRange; CreatedDateTimeRangeSet
    ''' does the same for CreatedDateTime.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

      SetDateRange(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "DeletedDate", fromDate, toDate)

    End Sub


    Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "CreatedDateTime", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

      SetDateRange(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "CreatedDateTime", fromDate, toDate)

    End Sub

    ''' <summary>
    ''' IsTimeStampCurrent sets this with "=" to match the stored stamp through DbType.Binary.
    ''' </summary>
    Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
      End Get
      Set(ByVal value As Byte())
        SetFilter(TwoIcTransportCompanyPackagingSupplierAccount.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property
#End Region

#Region "References..."  ' Listing of filter clauses of related tables

#End Region

    Public Sub New()

      MyBase.New()

      ' Every new instance starts with a DeletedDate parameter, so lists, counts and checks built
      ' on it see that filter unless it is cleared or overridden.
      AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

    End Sub

  End Class

  ''' <summary>
  ''' Column-name constants used by GetFieldNames and InitDataRow.
  ''' </summary>
  Public Class FieldNames

    Public Const Id As String = "TwoICTransportCompanyPackagingSupplierAccountId"
    Public Const TwoIcTransportCompanyPackagingSupplierAccountId As String = "TwoICTransportCompanyPackagingSupplierAccountId"
    Public Const TransportCompanyId As String = "TransportCompanyId"
    Public Const PackagingMaterialSupplierId As String = "PackagingMaterialSupplierId"
    Public Const AccountNumber As String = "AccountNumber"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

    Public Shared Function ToArray() As String()

      ' The key appears as its literal, the same text as Id; the order here is the order
      ' GetFieldNames returns.
      Return New String() { _
                     "TwoICTransportCompanyPackagingSupplierAccountId", _
       TransportCompanyId, _
       PackagingMaterialSupplierId, _
       AccountNumber, _
       DeletedDate, _
       CreatedDateTime, _
       ConcurTimeStamp _
   }

    End Function

    ''' <summary>
    ''' Same SELECT text as GetOpenRecordSelect and the typed fetches; a change to the column list
    ''' has to be made in each.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  TwoICTransportCompanyPackagingSupplierAccountId, TransportCompanyId, PackagingMaterialSupplierId, AccountNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TwoICTransportCompanyPackagingSupplierAccount]"

  End Class

#Region "Constructors"

  Public Sub New()

    MyBase.New()

  End Sub

  Public Sub New(sysArgs As ISystemArguments)

    MyBase.New(sysArgs)

  End Sub

  Public Sub New(transaction As System.Data.Common.DbTransaction)

    MyBase.New(transaction)

  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

    MyBase.New(sysArgs, transaction)

  End Sub

  ''' <summary>
  ''' Sets the display name used in messages and marks this class as using DeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

    MyBase.NewCommon(sysArgs, transaction)

    Me.ClassNameAsWords = ClassNameToText
    Me.UsesDeletedDate = True

  End Sub

#End Region


  Public Overrides Function GetOpenRecordSelect() As String

    ' Lists the columns in the same order as FieldNames.ToArray.
    Return "SELECT  TwoICTransportCompanyPackagingSupplierAccountId, TransportCompanyId, PackagingMaterialSupplierId, AccountNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TwoICTransportCompanyPackagingSupplierAccount]"

  End Function

  ''' <summary>
  ''' Converts the row to and from a dictionary through Data helpers. On set, OldId, mbIsNew and
  ''' RecordIsDeleted are derived from the incoming values: key 15 with an empty DeletedDate gives
  ''' OldId 15, not new and not deleted, so the next save updates row 15; key 0 makes it an insert.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get

      Return Data.DataRowToRecordData(Me.mDataRow)

    End Get
    Set(value As Dictionary(Of Object, Object))

      ' A missing row is created first so RecordDataToDataRow has a target.
      If Me.mDataRow Is Nothing Then Me.NewData()
      Data.RecordDataToDataRow(value, Me.mDataRow)

      Me.OldId = Me.ID
      Me.mbIsNew = CInt(Me.mDataRow("TwoICTransportCompanyPackagingSupplierAccountId")) = 0

      Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

    End Set
  End Property

  Protected Overrides Sub mDataTableInit()
    ' Defines the columns and defaults of this object's table; InitDataRow's sample row takes its
    ' defaults from here.
    mDataTable = New DataTable
    With mDataTable
      Dim column As DataColumn
      ' Key default 0 is what ID reports for an unsaved row and what RecordData treats as new.
      column = New DataColumn("TwoICTransportCompanyPackagingSupplierAccountId", GetType(System.Int32)) : column.DefaultValue = 0 : .Columns.Add(column)
      ' -1 means no company or supplier chosen. The lazy properties rely on it, and
      ' ValidateRecord rejects it as unset.
      column = New DataColumn("TransportCompanyId", GetType(System.Int32)) : column.DefaultValue = -1 : .Columns.Add(column)
      column = New DataColumn("PackagingMaterialSupplierId", GetType(System.Int32)) : column.DefaultValue = -1 : .Columns.Add(column)
      ' The empty default keeps CStr in AccountNumber from meeting DBNull; ValidateRecord still
      ' rejects it.
      column = New DataColumn("AccountNumber", GetType(System.String)) : column.DefaultValue = "" : .Columns.Add(column)
      ' An EmptyDateValue default means a new row starts as not deleted.
      column = New DataColumn("DeletedDate", GetType(System.DateTime)) : column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue : .Columns.Add(column)
      ' No default here; AddNew fills it, and the CreatedDateTime getter guards against DBNull.
      column = New DataColumn("CreatedDateTime", GetType(System.DateTime)) : .Columns.Add(column)
      ' A new row holds no stamp; the insert's output parameter supplies the first one.
      column = New DataColumn("ConcurTimeStamp", GetType(System.Byte())) : column.DefaultValue = Nothing : .Columns.Add(column)
    End With
  End Sub

End Class
