Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Models
''' <summary>
''' Business object for one row of [dbo].[PurchaseOrderGroup], held in mDataRow. On web and
''' web-service clients, save, delete, list and generic calls go to DalvaVanProvider instead of
''' running SQL here.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class PurchaseOrderGroup
  Inherits BaseBusinessClass

#Region "Constants"

  ''' <summary>
  ''' DISPLAY_FIELDNAME is at once the column name, the command parameter name, the filter key, the
  ''' display member and the find member, so renaming it changes all of them together and it must
  ''' match the database column.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "PurchaseOrderGroupNumber"
  ''' <summary>
  ''' NewCommon copies this into ClassNameAsWords, which then appears in the delete warning that
  ''' DeleteRecord builds.
  ''' </summary>
  Public Const ClassNameToText As String = "Purchase Order Group"
  ''' <summary>
  ''' This bracketed, schema-qualified name is used in every SQL string here and as the table key of
  ''' each filter and RadPropertyKey attribute.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[PurchaseOrderGroup]"

#End Region

#Region "Private Variables"
  ''' <summary>
  ''' These back the PurchaseOrderPaymentGroup and Supplier properties: each object is created on
  ''' first read and reopened only when its foreign key in mDataRow no longer matches its ID.
  ''' </summary>
  Private _purchaseOrderPaymentGroup As PurchaseOrderPaymentGroup
  Private _supplier As Supplier
  Public SkipDbUniquesness As Boolean

#End Region

#Region "Constants"

  ''' <summary>
  ''' ValidateRecordUsingDatabase adds this text to the errors when IsTimeStampCurrent reports that
  ''' the stored timestamp is out of date.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region " SQL "

  ''' <summary>
  ''' Only the local ListAsDataTable uses this. The key keeps its real column name while the number
  ''' gets an alias, and SaveRecord reads the PurchaseOrderGroupId column of this list's last row to
  ''' derive the next number.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PurchaseOrderGroupId, PurchaseOrderGroupNumber As [Purchase Order Group Number] FROM " & TABLE_NAME
  ''' <summary>
  ''' The number is ordered as text, so padded five-character values such as 00009 and 00010 sort
  ''' the same way as their numeric values.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PurchaseOrderGroupNumber"

#End Region

#Region "Public Properities"
  ''' <summary>
  ''' The base class receives this type's nested FilterArguments, whose constructor already adds the
  ''' default DeletedDate parameter.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
  End Function

  ''' <summary>
  ''' Maps a property named in a filter expression to its column. Only ID differs from its column
  ''' (ID gives PurchaseOrderGroupId); any property outside the ten listed cases, such as Supplier
  ''' or PurchaseOrderPaymentGroup, throws NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return "PurchaseOrderGroupId"
      Case "PurchaseOrderPaymentGroupId"
        Return "PurchaseOrderPaymentGroupId"
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
      Case "Finalised"
        Return "Finalised"
      Case "Emailed"
        Return "Emailed"
      Case "Exported"
        Return "Exported"
      Case "DeletedDate"
        Return "DeletedDate"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case "SupplierId"
        Return "SupplierId"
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
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' The description is the number alone, for example 00042, and ToString returns the same text.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sDescription As New StringBuilder
      If sDescription.Length > 0 Then sDescription.Append(", ")
      sDescription.Append(PurchaseOrderGroupNumber)
      Return sDescription.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "PurchaseOrderGroupId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "PurchaseOrderGroupId"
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
  ''' ID reads 0 when the key column holds DBNull, and the setter stores DBNull for both Nothing and
  ''' DBNull. OpenRecord treats 0 as no Id given.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("PurchaseOrderGroupId")) Then Return 0
      Return mDataRow("PurchaseOrderGroupId")
    End Get
    Set(ByVal Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow("PurchaseOrderGroupId") = DBNull.Value
      Else
        mDataRow("PurchaseOrderGroupId") = Value
      End If
    End Set
  End Property

  ''' <summary>
  ''' This is the foreign key to the payment group. Its column defaults to 0, which ValidateRecord
  ''' rejects as not specified, and the PurchaseOrderPaymentGroup property reopens its cached object
  ''' whenever this value changes.
  ''' </summary>
  <System.ComponentModel.DisplayName("Purchase Order Payment Group")> _
  <RadPropertyKey(TABLE_NAME, "PurchaseOrderPaymentGroupId")> _
  <ComponentModel.DataAnnotations.Required(ErrorMessage:="Purchase Order Payment Group is required")> _
  <ComponentModel.DataAnnotations.UIHint("DDLPurchaseOrderPaymentGroups")> _
  <RadListFilter(True, 0)> _
  Public Property PurchaseOrderPaymentGroupId() As Integer
    Get
      Return mDataRow("PurchaseOrderPaymentGroupId")
    End Get
    Set(ByVal Value As Integer)
      mDataRow("PurchaseOrderPaymentGroupId") = Value
    End Set
  End Property

  ''' <summary>
  ''' Gives the payment group for the current key. It uses the object cached in
  ''' _purchaseOrderPaymentGroup, which it creates blank on first use with this object's system
  ''' arguments and transaction. The cached object is reopened from the database only when its ID no
  ''' longer equals PurchaseOrderPaymentGroupId. A key of -1 yields a blank new record instead of a
  ''' lookup.
  ''' </summary>
  Public ReadOnly Property PurchaseOrderPaymentGroup As PurchaseOrderPaymentGroup
    Get
      If _purchaseOrderPaymentGroup Is Nothing Then
        _purchaseOrderPaymentGroup = New PurchaseOrderPaymentGroup(mSysArgs, mDbTransaction)
        _purchaseOrderPaymentGroup.AddNew()
      End If
      With _purchaseOrderPaymentGroup
        ' The object reloads only when its ID differs from the key, so repeated reads for an
        ' unchanged key run the query once.
        If CInt(.ID) <> PurchaseOrderPaymentGroupId Then
          If PurchaseOrderPaymentGroupId = -1 Then
            .AddNew()
          Else
            Dim oMethRes As IMethodResult
            oMethRes = .OpenRecord(PurchaseOrderPaymentGroupId)
            If oMethRes.Result <> IMethodResult.MethodResultStatus.Passed Then
              ' The cache is cleared before the throw, so the next read starts again from a fresh
              ' object. The With block still holds the old reference, so .ClassNameAsWords in the
              ' message reads from it.
              _purchaseOrderPaymentGroup = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oMethRes.ErrorMessage)
            End If
          End If
        End If
      End With

      Return _purchaseOrderPaymentGroup
    End Get
  End Property

  ''' <summary>
  ''' The value is stored trimmed, so " 00042 " is saved as "00042". The column defaults to an empty
  ''' string, which SaveRecord takes as a request to generate a number before validation runs.
  ''' </summary>
  <System.ComponentModel.DisplayName("Number")> _
  <RadPropertyKey(TABLE_NAME, "PurchaseOrderGroupNumber")> _
  <ComponentModel.DataAnnotations.StringLength(50)> _
  <ComponentModel.DataAnnotations.Required(ErrorMessage:="Number is required")> _
  Public Property PurchaseOrderGroupNumber() As String
    Get
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal Value As String)
      mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property

  ''' <summary>
  ''' After a local save that writes the row, a True value makes SaveRecord check whether every
  ''' group of the payment group is finalised. A False value marks the payment group as including
  ''' unapproved groups.
  ''' </summary>
  <System.ComponentModel.DisplayName("Finalised")> _
  <RadPropertyKey(TABLE_NAME, "Finalised")> _
  <ComponentModel.DataAnnotations.UIHint("CheckBox")> _
  Public Property Finalised() As Boolean
    Get
      Return mDataRow("Finalised")
    End Get
    Set(ByVal Value As Boolean)
      mDataRow("Finalised") = Value
    End Set
  End Property

  <System.ComponentModel.DisplayName("Emailed")> _
  <RadPropertyKey(TABLE_NAME, "Emailed")> _
  <ComponentModel.DataAnnotations.UIHint("CheckBox")> _
  Public Property Emailed() As Boolean
    Get
      Return mDataRow("Emailed")
    End Get
    Set(ByVal Value As Boolean)
      mDataRow("Emailed") = Value
    End Set
  End Property

  <System.ComponentModel.DisplayName("Exported")> _
  <RadPropertyKey(TABLE_NAME, "Exported")> _
  <ComponentModel.DataAnnotations.UIHint("CheckBox")> _
  Public Property Exported() As Boolean
    Get
      Return mDataRow("Exported")
    End Get
    Set(ByVal Value As Boolean)
      mDataRow("Exported") = Value
    End Set
  End Property

  ''' <summary>
  ''' A Nothing value is stored as EmptyDateValue, and RecordIsDeleted follows it, True for any
  ''' other date. Setting this property is therefore how a row is marked deleted or reactivated.
  ''' </summary>
  <System.ComponentModel.DisplayName("Deleted Date")> _
  <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
  <ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public Property DeletedDate() As Date
    Get
      Return mDataRow("DeletedDate")
    End Get
    Set(ByVal Value As Date)
      If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
      RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
      mDataRow("DeletedDate") = Value
    End Set
  End Property

  ''' <summary>
  ''' This property is read only. AddNew stamps it with the local Date.Now, it is not among the
  ''' INSERT columns, and it reads as Nothing when the column is DBNull.
  ''' </summary>
  <System.ComponentModel.DisplayName("Created Date Time")> _
  <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
  <ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
      Return mDataRow("CreatedDateTime")
    End Get
  End Property

  ''' <summary>
  ''' Holds the row version read with the record. The UPDATE matches on it, and each successful
  ''' local save replaces it with the value the database returns. DBNull reads as Nothing.
  ''' </summary>
  <System.ComponentModel.DisplayName("Concur Time Stamp")> _
  <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
  <ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
      Return mDataRow("ConcurTimeStamp")
    End Get
    Set(ByVal value As Byte())
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property

  ''' <summary>
  ''' The column defaults to -1, which makes the Supplier property return a blank new Supplier
  ''' instead of looking one up.
  ''' </summary>
  <System.ComponentModel.DisplayName("Supplier")> _
  <RadPropertyKey(TABLE_NAME, "SupplierId")> _
  <ComponentModel.DataAnnotations.Required(ErrorMessage:="Supplier is required")> _
  <ComponentModel.DataAnnotations.UIHint("DDLSuppliers")> _
  <RadListFilter(True, 0)> _
  Public Property SupplierId() As Integer
    Get
      Return mDataRow("SupplierId")
    End Get
    Set(ByVal Value As Integer)
      mDataRow("SupplierId") = Value
    End Set
  End Property

  ''' <summary>
  ''' Works the same way as PurchaseOrderPaymentGroup, keyed on SupplierId. It is created on first
  ''' read, reopened when the key changes, left blank for -1, and its cache is cleared before an
  ''' ApplicationException when OpenRecord does not pass.
  ''' </summary>
  Public ReadOnly Property Supplier() As Supplier
    Get
      If _supplier Is Nothing Then
        _supplier = New Supplier(mSysArgs, mDbTransaction)
        _supplier.AddNew()
      End If
      With _supplier
        If CInt(.ID) <> SupplierId Then
          If SupplierId = -1 Then
            .AddNew()
          Else
            Dim oMethRes As IMethodResult
            oMethRes = .OpenRecord(SupplierId)
            If oMethRes.Result <> IMethodResult.MethodResultStatus.Passed Then
              _supplier = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oMethRes.ErrorMessage)
            End If
          End If
        End If
      End With

      Return _supplier
    End Get
  End Property

#End Region

#Region "Public methods"

  ''' <summary>
  ''' Starts a fresh unsaved row. mbIsNew True and OldId 0 make the next save an INSERT,
  ''' CreatedDateTime takes the local time and DeletedDate the empty value, so RecordIsDeleted False
  ''' agrees with the row. All other columns take the defaults from mDataTableInit.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False

    mDataRow = CreateDataRow() 'Create a new row if none exist
    mDataRow("CreatedDateTime") = Date.Now
    mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
  End Sub


  ''' <summary>
  ''' Keeps every column of the current row but zeroes the key and marks the object new, so the next
  ''' save inserts a copy. A copied number is kept and then fails the uniqueness check in
  ''' ValidateRecordUsingDatabase, because that check excludes only the row with the copy's own ID
  ''' of 0.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow("PurchaseOrderGroupId") = 0
  End Sub

  Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull returns False without a query. Any other value is checked by Id equality through the
  ''' filter overload, together with the default DeletedDate parameter of a new FilterArguments.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then Return False
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = value
    End With

    Return RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' A throwaway instance supplies a blank row from its own mDataTable as the template. The base
  ''' overload receives that row with the ten column names from FieldNames.ToArray.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    Dim groupObject As New PurchaseOrderGroup(mSysArgs, mDbTransaction)
    Dim methodDataRow As System.Data.DataRow = groupObject.mDataTable.NewRow
    InitDataRow(dataRow, methodDataRow, FieldNames.ToArray())
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  ''' <summary>
  ''' Returns the same ten names as FieldNames.ToArray, without repeating the Id alias.
  ''' </summary>
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

  ''' <summary>
  ''' A value of 0 returns a Warning without querying, and CInt(Nothing) is also 0, so Nothing takes
  ''' the same path. Any other value opens by Id equality through OpenRecordByFilterArguments.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
    End If

    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = value
    End With

    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Opens by number equality. The default DeletedDate parameter of the new FilterArguments applies
  ''' as well.
  ''' </summary>
  Public Function OpenRecordByPurchaseOrderGroupNumber(ByVal purchaseOrderGroupNumber As String) As IMethodResult
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .PurchaseOrderGroupNumber() = purchaseOrderGroupNumber
    End With

    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Checks by number equality, with the same default DeletedDate parameter that a new
  ''' FilterArguments carries.
  ''' </summary>
  Public Function RecordExistsForPurchaseOrderGroupNumber(ByVal purchaseOrderGroupNumber As String) As Boolean
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .PurchaseOrderGroupNumber() = purchaseOrderGroupNumber
    End With

    Return RecordExists(filterArgs)
  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' The local save runs in this order: generate a number if it is empty, validate in memory and
  ''' against the database, stop when nothing changed, run the INSERT or UPDATE, store the new Id
  ''' and timestamp, audit, accept changes, broadcast, update the payment group, and finally save
  ''' again if the number does not match the Id. Validation errors return before any SQL runs.
  ''' Exceptions thrown after that point are caught into a failed result.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim memberMethodResult As IMethodResult = New MethodResult
    Dim objectEventType As IObjectEvents.zalbeRexAction
    Dim errors As System.Collections.Generic.List(Of IValidateRecordResult)
    ' The event type is fixed here, before the nested save clears mbIsNew, so a new row still
    ' broadcasts NewData.
    If mbIsNew Then
      objectEventType = IObjectEvents.zalbeRexAction.NewData
    Else
      objectEventType = IObjectEvents.zalbeRexAction.ChangedData
    End If
    ' An empty number is derived from the last row of ListAsDataTableByDeletedDate, which
    ' LIST_SQL_ORDER_BY sorts by number. The new number is that row's Id plus one, left-padded
    ' with zeros to five characters. For example, a last row with Id 41 gives 00042, and a table
    ' with no rows gives 00001.
    If PurchaseOrderGroupNumber = "" Then
      Dim groupTable = New PurchaseOrderGroup(mSysArgs, mDbTransaction).ListAsDataTableByDeletedDate(New Date(1900, 1, 1))
      If groupTable.Rows.Count > 0 Then
        PurchaseOrderGroupNumber = CStr(groupTable.AsEnumerable.Last.Item("PurchaseOrderGroupId"))
        Dim number As Integer
        ' The increment happens only when TryParse succeeds. Text that is not an Integer is padded
        ' as it stands.
        If Integer.TryParse(PurchaseOrderGroupNumber, number) = True Then
          number += 1
          PurchaseOrderGroupNumber = CStr(number)
        End If
        ' Padding only makes the value longer, so a value of five or more characters, such as
        ' 123456, is left unchanged.
        While PurchaseOrderGroupNumber.Length < 5
          PurchaseOrderGroupNumber = "0" & PurchaseOrderGroupNumber
        End While
      Else
        PurchaseOrderGroupNumber = "00001"
      End If
    End If

    ' Web and web-service clients hand the whole save to DalvaVanProvider. Only the numbering above
    ' runs locally. Validation, the concurrency check and the payment-group update below are
    ' skipped for them.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
        memberMethodResult = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, memberMethodResult.ErrorMessage) = True Then
          If broadCastEvents = True Then Broadcast(objectEventType, ID)
          memberMethodResult.Result = IMethodResult.MethodResultStatus.Passed
        Else
          memberMethodResult.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return memberMethodResult
    End Select

    ' Reset at the start, so only a concurrency failure in this save can leave it set.
    ReOpenRequired = False
    ' Both validations add to the same list, so the caller sees in-memory and database errors
    ' together. Any error returns before the database is written.
    errors = ValidateRecord()
    ValidateRecordUsingDatabase(errors)

    If errors.Count > 0 Then
      Return New MethodResult(errors)
    End If

    ' When no column has changed, no command runs and there is no audit, broadcast or payment
    ' group update. The result still reads Passed.
    If HasChanges = False Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Passed)
    End If

    'Presume the worst
    Try

      ' mbIsNew chooses between INSERT and UPDATE inside SaveRecordDbCommandCreate and also sets
      ' the direction of the timestamp parameter.
      Dim myCommand As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

      ' Zero rows affected means the UPDATE found no row with OldId and the original timestamp.
      ' ReOpenRequired is then set and the caller gets RecordModifiedBetweenOpenAndSave, with no
      ' later step run.
      If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand) = 0 Then
        ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.RecordModifiedBetweenOpenAndSave)
      End If

      ' Only an insert takes its key from ReturnId. For an update, ReturnId simply echoes OldId.
      If mbIsNew Then mDataRow("PurchaseOrderGroupId") = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
      ' Storing the returned timestamp lets the next UPDATE's concurrency match succeed, including
      ' the nested save below.
      If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")

      SaveRecordAudit(objectEventType)
      ' Accepting changes here clears HasChanges, so the nested save below writes only because the
      ' number is changed after this point.
      mDataRow.AcceptChanges()

      If broadCastEvents = True Then Broadcast(objectEventType, ID)

      'If the group is now finalised determine if all purchase order groups are finalised for the payment 
      If Finalised = True Then
        Dim allPoGroupsAreFinalised = True
        ' The loop stops at the first unfinalised group. For example, with three groups of which
        ' two are finalised, IncludesUnapproved becomes True.
        For Each groupItem In PurchaseOrderPaymentGroup.PurchaseOrderGroups
          If Not groupItem.Finalised Then
            allPoGroupsAreFinalised = False
            Exit For
          End If
        Next
        PurchaseOrderPaymentGroup.IncludesUnapproved = Not allPoGroupsAreFinalised
        PurchaseOrderPaymentGroup.SaveRecord()
      Else
        ' Any local save of an unfinalised group marks its payment group as including unapproved
        ' groups, without looking at the other groups.
        PurchaseOrderPaymentGroup.IncludesUnapproved = True
        PurchaseOrderPaymentGroup.SaveRecord()
      End If


      ' Keeps the number equal to the Id. For example, an insert that got Id 57 while the derived
      ' number was 00042 rewrites the number to 00057 and saves again. Setting OldId and clearing
      ' mbIsNew first makes that nested save an UPDATE keyed on the new Id, and it repeats
      ' validation, the concurrency check and the payment group step.
      If CInt(PurchaseOrderGroupNumber) <> CInt(ID) Then
        PurchaseOrderGroupNumber = CStr(ID)
        While PurchaseOrderGroupNumber.Length < 5
          PurchaseOrderGroupNumber = "0" & PurchaseOrderGroupNumber
        End While
        OldId = ID
        mbIsNew = False
        Call SaveRecord()
      End If

      ' Marks the row as saved, so later saves update it by this Id.
      OldId = ID
      mbIsNew = False

      memberMethodResult.Result = IMethodResult.MethodResultStatus.Passed

    Catch ex As Exception
      ' Any exception after validation becomes a failed result that carries the exception. This
      ' method does not roll back commands that have already run.
      memberMethodResult = New MethodResult("Error Saving Purchase Order Group", ex)

    End Try

    Return memberMethodResult
  End Function

  ''' <summary>
  ''' Reconciles a checked list. Web clients pass the whole call to DalvaVanProvider. Locally, each
  ''' checked entry for which RecordExists returns False leads to AddNew and a save without
  ''' broadcast, and each unchecked Id that exists is deleted with EnforceDelete. The first result
  ''' that does not pass is returned and the remaining entries are skipped.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                                ByVal parentObjectTypeName As String,
                                                ByVal parentId As Object,
                                                ByVal checkedValues() As Object,
                                                ByVal unCheckedValues() As Object,
                                                ByVal optionalArgument As Object) As IMethodResult

    Dim memberId As Integer
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
        Dim memMethodResult As IMethodResult = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, memMethodResult.ErrorMessage) = True Then
          memMethodResult.Result = IMethodResult.MethodResultStatus.Passed
        Else
          memMethodResult.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return memMethodResult
    End Select
    Dim iSupplierId As Integer = CInt(parentId)
    Dim filterargs As New FilterArguments
    With filterargs
      For memberIndex As Integer = 0 To checkedValues.Length - 1
        memberId = CInt(checkedValues(memberIndex))
        .ClearFilterParameters()

        If RecordExists(filterargs) = False Then
          AddNew()
          Dim method As IMethodResult = SaveRecord(False)
          If method.Result <> IMethodResult.MethodResultStatus.Passed Then Return method
        End If
      Next

      For memberIndex As Integer = 0 To unCheckedValues.Length - 1
        memberId = CInt(unCheckedValues(memberIndex))
        .ClearFilterParameters()
        .Id("=") = memberId

        If RecordExists(filterargs) = True Then
          ' EnforceDelete is set on this object and stays set after the loop, so later calls that
          ' read it, such as DeleteRecord and GetDeleteFilterArguments, see it as True. Deletes
          ' here skip broadcast and ignore warnings.
          EnforceDelete = True
          Dim method As IMethodResult = DeleteRecordsByFilterArguments(filterargs, False, True)
          If method.Result <> IMethodResult.MethodResultStatus.Passed Then Return method
        End If
      Next
    End With

    Return New MethodResult(IMethodResult.MethodResultStatus.Passed)

  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' mbIsNew chooses the SQL while bIsInsert sets the parameter directions. SaveRecord passes
  ''' mbIsNew as bIsInsert, so the two agree.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim myCommand As Common.DbCommand

    If mbIsNew Then
      myCommand = CreateInsertDbCommand(myDb)
    Else
      myCommand = CreateUpdateDbCommand(myDb)
    End If

    SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)
    Return myCommand
  End Function


  ''' <summary>
  ''' Inserts seven columns and leaves the key, CreatedDateTime and ConcurTimeStamp to the database.
  ''' The trailing SELECT reads SCOPE_IDENTITY, the key generated in this scope, together with the
  ''' new row's timestamp into the output parameters.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim sql As New Text.StringBuilder
    sql.Append("INSERT INTO " & TABLE_NAME & "(")
    sql.Append("PurchaseOrderPaymentGroupId")
    sql.Append(", PurchaseOrderGroupNumber")
    sql.Append(", Finalised")
    sql.Append(", Emailed")
    sql.Append(", Exported")
    sql.Append(", DeletedDate")
    sql.Append(", SupplierId")

    sql.Append(") VALUES(")

    sql.Append(" @PurchaseOrderPaymentGroupId")
    sql.Append(", @PurchaseOrderGroupNumber")
    sql.Append(", @Finalised")
    sql.Append(", @Emailed")
    sql.Append(", @Exported")
    sql.Append(", @DeletedDate")
    sql.Append(", @SupplierId")

    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE PurchaseOrderGroupId= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(sql.ToString())
  End Function

  ''' <summary>
  ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE pairs OldId with the timestamp read
  ''' when the record was opened, so a row changed since then matches nothing. The trailing SELECT
  ''' returns the row's current timestamp.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim sql As New StringBuilder
    sql.Append("UPDATE " & TABLE_NAME & " SET ")
    sql.Append(SaveRecordUpdateSQLGet)

    sql.Append(" WHERE PurchaseOrderGroupId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE PurchaseOrderGroupId=@WhereId")
    Dim myCommand As Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
    ' WhereId is OldId rather than ID, so the update targets the row as it was opened.
    myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)
    Return myCommand
  End Function

  ''' <summary>
  ''' The parameter names match the @ names in both SQL strings. The timestamp parameter is Output
  ''' on an insert, and InputOutput on an update, where it carries the original value into the WHERE
  ''' and brings back the new one.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    Dim oSqlParam As System.Data.SqlClient.SqlParameter
    myDb.AddInParameter(myDbCommand, "PurchaseOrderPaymentGroupId", DbType.Int32, PurchaseOrderPaymentGroupId)
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PurchaseOrderGroupNumber)
    myDb.AddInParameter(myDbCommand, "Finalised", DbType.Boolean, Finalised)
    myDb.AddInParameter(myDbCommand, "Emailed", DbType.Boolean, Emailed)
    myDb.AddInParameter(myDbCommand, "Exported", DbType.Boolean, Exported)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    myDb.AddInParameter(myDbCommand, "SupplierId", DbType.Int32, SupplierId)

    'Concurrency stuff
    'Set up the concurrency check or set up retrieval of new time stamp
    oSqlParam = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' The cast to SqlCommand means myDb must produce a SQL Server command, or the cast throws.
    If bIsInsert Then
      oSqlParam.Direction = ParameterDirection.Output
    Else
      oSqlParam.Direction = ParameterDirection.InputOutput
      oSqlParam.Value = ConcurTimeStamp
    End If

    'Always have an return id parameter
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Checks only for zero payment group and supplier keys and an empty number. Every failure is
  ''' collected, and none stops the other checks.
  ''' </summary>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
    Dim errors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

    If PurchaseOrderPaymentGroupId = 0 Then errors.Add(New ValidateRecordResult("PurchaseOrderPaymentGroupId", "Purchase Order Payment Group must be specified."))
    If String.IsNullOrEmpty(PurchaseOrderGroupNumber) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Number must be specified."))
    If SupplierId = 0 Then errors.Add(New ValidateRecordResult("SupplierId", "Supplier must be specified."))

    Return errors
  End Function

  ''' <summary>
  ''' Counts other rows with the same number, excluding this ID, and adds the concurrency error when
  ''' the timestamp is out of date. Both errors go into the list that SaveRecord passes in.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))

    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .PurchaseOrderGroupNumber() = PurchaseOrderGroupNumber
      .Id("<>") = ID ' Exclude this record from the check
    End With
    If RecordCount(filterArgs) > 0 Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Matches the row by OldId together with the timestamp held in memory, and the base overload
  ''' decides from that filter. For a new row, OldId is 0.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True

    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      ' Match the record we are attempting to save
      .Id("=") = OldId
      ' Match the Original Concurrency Time Stamp
      .ConcurTimeStamp("=") = ConcurTimeStamp
    End With

    Return IsTimeStampCurrent(filterArgs)
  End Function

#Region " Shared delete functions"

  ''' <summary>
  ''' Locally each step stops the delete on a result that does not pass. The steps are: open the
  ''' record; return Passed at once if it is already deleted and EnforceDelete is off; run
  ''' DeleteRecordOK; delete child approvals; then execute the delete command, audit and broadcast.
  ''' Opening first also loads this object's ID, which DeleteChildren filters on.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Only a boxed Integer 0 matches Equals(0), and it returns a Warning with no lookup.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & ClassNameAsWords & " record where PurchaseOrderGroupId has not been specified.")
    End If
    Dim memMethodResult As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
        memMethodResult = New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, memMethodResult.ErrorMessage) = True Then
          If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.DeleteData, value)
          memMethodResult.Result = IMethodResult.MethodResultStatus.Passed
        Else
          memMethodResult.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return memMethodResult
    End Select

    Try
      'Presume the worst

      memMethodResult = OpenRecord(value)
      ' A record whose DeletedDate is earlier than the server date counts as already deleted. The
      ' method then passes without deleting again, unless EnforceDelete is set.
      If memMethodResult.Result = IMethodResult.MethodResultStatus.Passed AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
        ' Already deleted
        Return New MethodResult(IMethodResult.MethodResultStatus.Passed)
      End If

      If memMethodResult.Result <> IMethodResult.MethodResultStatus.Passed Then
        Return memMethodResult
      End If

      ' DeleteRecordOK is called with ignoreWarnings True, whatever the caller passed.
      memMethodResult = DeleteRecordOK(value, True)
      If memMethodResult.Result <> IMethodResult.MethodResultStatus.Passed Then Return memMethodResult

      ' Child approvals are removed before the row's own delete command, and a failure there stops
      ' the delete.
      memMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
      If memMethodResult.Result <> IMethodResult.MethodResultStatus.Passed Then Return memMethodResult

      Dim filterArgs As New FilterArguments()
      With filterArgs
        .ClearFilterParameters()

        .Id("=") = value
      End With
      Using myCommand As Common.DbCommand = CreateDeleteDbCommand(filterArgs)
        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
      End Using

      ' RecordIsDeleted, the audit and the broadcast happen only after a delete command that did
      ' not throw.
      RecordIsDeleted = True
      DeleteRecordAudit()
      If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.DeleteData, value)
      memMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Passed)

    Catch ex As Exception
      ' SqlExceptions with this Number are reported through
      ' CreateForeignKeyConstraintErrorMessage. All other exceptions get the generic message
      ' below.
      If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
      End If

      memMethodResult = New MethodResult("Error Deleting 'Purchase Order Group' Record: " & ex.Message, ex)
    End Try

    Return memMethodResult

  End Function

  ''' <summary>
  ''' The result starts as a Warning. Web clients let the provider fill in the messages and then
  ''' pass or warn. Locally, an error message returns the warning, ignoreWarnings returns Passed, a
  ''' warning message returns the warning, and in every other case the result passes.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    'Are we allowed to delete this record?
    Dim memMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Warning)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, memMethodResult.ErrorMessage, memMethodResult.WarningMessage, ignoreWarnings) = True Then
          memMethodResult.Result = IMethodResult.MethodResultStatus.Passed
        Else
          memMethodResult.Result = IMethodResult.MethodResultStatus.Warning
        End If
        Return memMethodResult
    End Select

    Dim sClassNameAsWords As String = ClassNameAsWords

    ' If an error message has already been set then it must be a programming error.
    If Len(memMethodResult.ErrorMessage) > 0 Then
      Return memMethodResult
    End If

    ' Global case if ignoreWarnings is true then any warning can be ignored, 
    If ignoreWarnings = True Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Passed)
    End If

    If Len(memMethodResult.WarningMessage) > 0 Then
      Return memMethodResult
    End If

    memMethodResult.Result = IMethodResult.MethodResultStatus.Passed
    Return memMethodResult
  End Function

  ''' <summary>
  ''' The base overload receives a new instance built with mSysArgs only, so that instance has no
  ''' transaction set.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object,
                                               ByVal broadCastEvents As Boolean,
                                               ByVal ignoreWarnings As Boolean,
                                               ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New PurchaseOrderGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function


  ''' <summary>
  ''' Deletes through a new FilterArguments that holds only its default DeletedDate parameter,
  ''' without broadcast and without ignoring warnings.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New FilterArguments()
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function


  ''' <summary>
  ''' Bulk-deletes InvoiceApproval rows whose InvoiceId is this object's ID and whose InvoiceTypeId
  ''' is 7, passing EnforceDelete on. The filter uses ID rather than the value argument, so this
  ''' object must already hold the record, which DeleteRecord ensures by opening it first.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object,
                                              ByVal broadCastEvents As Boolean,
                                              ByVal ignoreWarnings As Boolean) As IMethodResult
    Try

      Dim invoiceApprovals As New InvoiceApproval(mSysArgs, mDbTransaction)
      invoiceApprovals.EnforceDelete = EnforceDelete
      Dim filter As InvoiceApproval.FilterArguments = New InvoiceApproval.FilterArguments()
      filter.InvoiceTypeId("=") = 7
      filter.InvoiceId("=") = ID
      Dim deleteResult = invoiceApprovals.BulkDeleteRecordsByFilterArguments(filter, EnforceDelete)
      If deleteResult.Result <> IMethodResult.MethodResultStatus.Passed Then Return deleteResult

      Return New MethodResult(IMethodResult.MethodResultStatus.Passed)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Purchase Order Group", ex)
    End Try
  End Function

  ''' <summary>
  ''' When EnforceDelete is set, the parameters, including the DeletedDate default added by the
  ''' constructor, are cleared before the caller adds its own key condition.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function

  ''' <summary>
  ''' Deletes every group of one payment group. EnforceDelete decides, through
  ''' GetDeleteFilterArguments, whether the starting parameters are cleared.
  ''' </summary>
  Public Function DeleteRecordsByPurchaseOrderPaymentGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.PurchaseOrderPaymentGroupId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function


  ''' <summary>
  ''' Deletes every group of one supplier, with the same EnforceDelete handling as the payment group
  ''' version.
  ''' </summary>
  Public Function DeleteRecordsBySupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.SupplierId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function


  ''' <summary>
  ''' Opens a separate instance, clears its DeletedDate and saves it, then passes the old deleted
  ''' time less one minute to ReActivateChildRecords. A failed open or save throws
  ''' ApplicationException with the result's message before any child record is touched.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If "DeletedDate".Length = 0 Then Exit Sub

    Dim oPurchaseOrderGroup As PurchaseOrderGroup
    Dim oMethRes As IMethodResult
    Dim dtOriginalDeletedDate As Date

    oPurchaseOrderGroup = New PurchaseOrderGroup(mSysArgs, mDbTransaction)
    oMethRes = oPurchaseOrderGroup.OpenRecord(value)
    If oMethRes.Result <> IMethodResult.MethodResultStatus.Passed Then
      Throw New ApplicationException(oMethRes.ErrorMessage)
    End If

    ' ReActivate the parent object ' If this action fails there is no point in ReActivating child records.
    dtOriginalDeletedDate = oPurchaseOrderGroup.DeletedDate.AddMinutes(-1) ' Allow for seconds but not milliseconds.
    ' Clearing the date through the property also sets RecordIsDeleted False on that instance
    ' before it is saved. For example, a row deleted at 10:30:45 passes 10:29:45 on to the child
    ' step.
    oPurchaseOrderGroup.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    oMethRes = oPurchaseOrderGroup.SaveRecord()
    If oMethRes.Result <> IMethodResult.MethodResultStatus.Passed Then
      Throw New ApplicationException(oMethRes.ErrorMessage)
    End If

    ReActivateChildRecords(value, dtOriginalDeletedDate)

  End Sub

  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

  End Sub


#End Region

#Region " Generated Public Fetch functions"

  ''' <summary>
  ''' No filter is applied beyond the default DeletedDate parameter of a new FilterArguments, and
  ''' each row becomes its own opened object.
  ''' </summary>
  Public Function PurchaseOrderGroups() As IQueryable(Of PurchaseOrderGroup)
    Return PurchaseOrderGroups(New FilterArguments())
  End Function

  ''' <summary>
  ''' Loads the matching rows into a DataTable, then builds one object per row through
  ''' OpenRecordByDataRow, each sharing this object's system arguments and transaction. There is no
  ''' client-type check, so the SQL runs directly for every client. Because the IQueryable wraps an
  ''' array, later queries on it run in memory, not in SQL.
  ''' </summary>
  Private Function PurchaseOrderGroups(ByVal filterArgs As IFilterArguments) As IQueryable(Of PurchaseOrderGroup)
    Dim collection As New System.Collections.Generic.List(Of PurchaseOrderGroup)
    Dim listTypeData As DataTable
    Dim methodDataObj As BusinessObjects.PurchaseOrderGroup
    Dim fetchListSql As String

    ' The select
    fetchListSql = "SELECT " _
    & " PurchaseOrderGroupId, PurchaseOrderPaymentGroupId, PurchaseOrderGroupNumber, Finalised, Emailed, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId" _
    & " FROM " & TABLE_NAME

    ' With an empty ORDER BY, the row order is whatever the database returns.
    Dim orderBy As String = String.Empty


    Using myCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, fetchListSql, orderBy)
      listTypeData = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using

    For Each row As DataRow In listTypeData.Rows
      methodDataObj = New PurchaseOrderGroup(mSysArgs, mDbTransaction)
      ' Load the object with the information from a row in the datatable.
      methodDataObj.OpenRecordByDataRow(row)
      collection.Add(methodDataObj)
    Next

    Return collection.ToArray.AsQueryable
  End Function

#End Region


#Region "Generated Public Fetch list functions "

  ' This method list will bring back the records in a datatable given the selection criteria which is 
  ' constructed using the filterArgs object. If not arguments are used select all rows from the table ordered by
  ' the table's primary key.
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments())
  End Function

  ''' <summary>
  ''' Web clients get the provider's table. Locally only an empty OptionalStringArgument is accepted
  ''' and any other value throws SystemException. The WHERE comes from the filter's parameters and
  ''' the rows are ordered by number.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select

    Dim fetchListSql As String
    Dim orderBy As String
    Dim filterOrderBy As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        fetchListSql = LIST_SQL

        orderBy = LIST_SQL_ORDER_BY

        filterOrderBy = ""

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select


    ' Same regardless of the case.
    ' Customise the orderBy from here.
    Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
    ' The select
    Using myCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, fetchListSql, whereSql, orderBy, filterOrderBy)
      Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments())
  End Function

  ''' <summary>
  ''' Lists each group's Id with its payment group's number, not the group's own number. The LEFT
  ''' OUTER JOIN keeps groups whose payment group row is missing, showing a null number, and the
  ''' rows are ordered by payment group number. Only an empty OptionalStringArgument is accepted,
  ''' and this method has no web dispatch.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim fetchForComboCtrlSql As String     ' As used by the filter for these sorts of methods.
    Dim fetchForComboCtrlOrderBySql As String
    Dim fetchForComboCtrlFilterOrderBySql As String
    Dim whereSql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        fetchForComboCtrlOrderBySql = ""

        ' The ordered string by which the filtered records will be further ordered.
        fetchForComboCtrlFilterOrderBySql = " ORDER BY dbo.PurchaseOrderPaymentGroup.PurchaseOrderPaymentGroupNumber ASC"

        ' The SELECT SQL statement.
        fetchForComboCtrlSql = "SELECT  [dbo].[PurchaseOrderGroup].PurchaseOrderGroupId As [ID], [dbo].[PurchaseOrderPaymentGroup].PurchaseOrderPaymentGroupNumber AS [Purchase Order Payment Group] FROM [dbo].[PurchaseOrderGroup]  LEFT OUTER JOIN [dbo].[PurchaseOrderPaymentGroup] ON [dbo].[PurchaseOrderGroup].PurchaseOrderPaymentGroupId = [dbo].[PurchaseOrderPaymentGroup].PurchaseOrderPaymentGroupId"

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    whereSql = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, fetchForComboCtrlSql, whereSql, fetchForComboCtrlFilterOrderBySql, fetchForComboCtrlOrderBySql)
  End Function

  ''' <summary>
  ''' Tests one row for a duplicate number within an already loaded table, after GetMappedFieldNames
  ''' translates the column name into the name that table uses.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim fields() As String = {DISPLAY_FIELDNAME}
    fields = GetMappedFieldNames(fields)
    Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
  End Function


  ''' <summary>
  ''' Passes an empty ORDER BY to the main overload.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  ''' A Nothing filter is replaced by a new FilterArguments. The INNER JOINs drop any group whose
  ''' payment group or supplier row is missing, and the columns carry display aliases such as
  ''' [Number] and [Supplier] alongside both foreign keys.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    If filterArgs Is Nothing Then filterArgs = New FilterArguments
    Dim fetchListSql As String
    Dim mainSelectFilter As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' The Define the SELECT SQL
        fetchListSql = "SELECT [dbo].[PurchaseOrderGroup].PurchaseOrderGroupId AS [ID], [dbo].[PurchaseOrderPaymentGroup].PurchaseOrderPaymentGroupId, [dbo].[PurchaseOrderPaymentGroup].PurchaseOrderPaymentGroupNumber AS [Purchase Order Payment Group], [dbo].[PurchaseOrderGroup].PurchaseOrderGroupNumber AS [Number], [dbo].[PurchaseOrderGroup].Finalised AS [Finalised], [dbo].[PurchaseOrderGroup].Emailed AS [Emailed], [dbo].[PurchaseOrderGroup].Exported AS [Exported], [dbo].[PurchaseOrderGroup].DeletedDate AS [Deleted Date], [dbo].[PurchaseOrderGroup].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Supplier].SupplierId, [dbo].[Supplier].SupplierDescription AS [Supplier] FROM [dbo].[PurchaseOrderGroup]  INNER JOIN dbo.[PurchaseOrderPaymentGroup] ON [dbo].[PurchaseOrderGroup].[PurchaseOrderPaymentGroupId] = dbo.[PurchaseOrderPaymentGroup].[PurchaseOrderPaymentGroupId] INNER JOIN dbo.[Supplier] ON [dbo].[PurchaseOrderGroup].[SupplierId] = dbo.[Supplier].[SupplierId]"

        ' Any main select filtering to be added here.
        mainSelectFilter = ""


      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' Any customisation of the WHERE should be done here (from above).
    Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, fetchListSql, whereSql, orderBySql, mainSelectFilter)
  End Function


  ''' <summary>
  ''' No fetch name is handled locally, so any call from a client that is not web throws
  ''' SystemException naming the fetch and the type.
  ''' </summary>
  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select

    Select Case fetchName
      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
    End Select

  End Function

  ''' <summary>
  ''' Locally no method name is recognised: errmsg names the method and the type, and the result is
  ''' False. Web clients get the provider's answer.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select

    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
        Return False
    End Select

  End Function


  ''' <summary>
  ''' Works the same way as the string overload, for DataSet payloads.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End Select

    Select Case fetchName
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
        Return False

    End Select
  End Function

  ''' <summary>
  ''' Passes Nothing as the filter, unlike PurchaseOrderGroups(), which passes a new FilterArguments
  ''' with its default DeletedDate parameter.
  ''' </summary>
  Public Function ListAsPurchaseOrderGroups() As System.Collections.Generic.List(Of PurchaseOrderGroup)
    Return ListAsPurchaseOrderGroups(Nothing)
  End Function

  ''' <summary>
  ''' Runs the same query and per-row loading as PurchaseOrderGroups, but returns a List.
  ''' </summary>
  Private Function ListAsPurchaseOrderGroups(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of PurchaseOrderGroup)
    Dim collection As New System.Collections.Generic.List(Of PurchaseOrderGroup)
    Dim listTypeData As DataTable
    Dim methodDataObj As BusinessObjects.PurchaseOrderGroup
    Dim fetchListSql As String

    ' The select
    fetchListSql = "SELECT " _
    & " PurchaseOrderGroupId, PurchaseOrderPaymentGroupId, PurchaseOrderGroupNumber, Finalised, Emailed, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId" _
    & " FROM " & TABLE_NAME

    Dim orderBy As String = String.Empty


    Using myCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, fetchListSql, orderBy)
      listTypeData = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using

    For Each row As DataRow In listTypeData.Rows
      methodDataObj = New PurchaseOrderGroup(mSysArgs, mDbTransaction)
      ' Load the object with the information from a row in the datatable.
      methodDataObj.OpenRecordByDataRow(row)
      collection.Add(methodDataObj)
    Next

    Return collection
  End Function


  ''' <summary>
  ''' The By methods share one pattern: keep rows whose DeletedDate is on or after the given date,
  ''' add the key equality, and hand the filter to the matching list, table, combo or count method.
  ''' </summary>
  Public Function PurchaseOrderGroupsByPurchaseOrderPaymentGroupId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PurchaseOrderGroup)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PurchaseOrderPaymentGroupId("=") = value
    Return PurchaseOrderGroups(filterArgs)
  End Function


  ''' <summary>
  ''' Returns the same rows as the IQueryable version, but through ListAsDataTable, so web clients
  ''' are served by the provider here.
  ''' </summary>
  Public Function ListAsDataTableByPurchaseOrderPaymentGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PurchaseOrderPaymentGroupId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsPurchaseOrderGroupsByPurchaseOrderPaymentGroupId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of PurchaseOrderGroup)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PurchaseOrderPaymentGroupId("=") = value
    Return ListAsPurchaseOrderGroups(filterArgs)
  End Function


  ''' <summary>
  ''' Filters by payment group and DeletedDate, but keeps the combo layout of payment group numbers.
  ''' </summary>
  Public Function FetchListForComboControlByPurchaseOrderPaymentGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PurchaseOrderPaymentGroupId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function


  ''' <summary>
  ''' Filters on the date only, keeping rows whose DeletedDate is on or after value. SaveRecord
  ''' calls the table form of this with 1 January 1900.
  ''' </summary>
  Public Function PurchaseOrderGroupsByDeletedDate(ByVal value As Date) As IQueryable(Of PurchaseOrderGroup)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return PurchaseOrderGroups(filterArgs)
  End Function


  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsPurchaseOrderGroupsByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of PurchaseOrderGroup)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsPurchaseOrderGroups(filterArgs)
  End Function


  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function


  ''' <summary>
  ''' Filters by supplier key, with the same DeletedDate condition as the payment group versions.
  ''' </summary>
  Public Function PurchaseOrderGroupsBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PurchaseOrderGroup)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.SupplierId("=") = value
    Return PurchaseOrderGroups(filterArgs)
  End Function


  Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.SupplierId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsPurchaseOrderGroupsBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of PurchaseOrderGroup)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.SupplierId("=") = value
    Return ListAsPurchaseOrderGroups(filterArgs)
  End Function


  Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.SupplierId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Returns the number of matching rows through RecordCount rather than loading them.
  ''' </summary>
  Public Function RecordCountByPurchaseOrderPaymentGroupId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PurchaseOrderPaymentGroupId("=") = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.SupplierId("=") = value
    Return RecordCount(filterArgs)
  End Function


#End Region

#End Region

#Region "New & Init"

  Public Sub New()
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

  ' Common code which should be run if the object is created newly or by creating a clone.
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ' Runs on each constructor path that reaches the base NewCommon, setting the name used in
    ' messages and flagging the type as one that uses DeletedDate.
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

  ''' <summary>
  ''' Selects the same ten columns, in the same order, as FieldNames.OpenRecordSelect and the fetch
  ''' queries.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String  ' As used when opening records.
    Return "SELECT " _
    & " PurchaseOrderGroupId, PurchaseOrderPaymentGroupId, PurchaseOrderGroupNumber, Finalised, Emailed, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId" _
    & " FROM " & TABLE_NAME
  End Function

  ''' <summary>
  ''' The getter copies the row into a dictionary. The setter creates a row if none exists, copies
  ''' the dictionary in, and rebuilds the state the saves depend on: OldId from ID, mbIsNew when the
  ''' key is 0, and RecordIsDeleted when DeletedDate differs from EmptyDateValue.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then NewData()
      Data.RecordDataToDataRow(value, mDataRow)
      OldId = ID
      mbIsNew = (CInt(mDataRow("PurchaseOrderGroupId")) = 0)
      Me.RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
    End Set
  End Property

  ''' <summary>
  ''' Defines the shape of the in-memory row. Every column the properties read is present, with
  ''' defaults of 0 for keys, an empty number, False flags and EmptyDateValue for DeletedDate.
  ''' CreatedDateTime has no default, so AddNew sets it.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    Dim myColumn As System.Data.DataColumn

    mDataTable = New DataTable

    With mDataTable
      myColumn = New DataColumn("PurchaseOrderGroupId", GetType(Integer))
      myColumn.DefaultValue = 0
      .Columns.Add(myColumn)

      myColumn = New DataColumn("PurchaseOrderPaymentGroupId", GetType(Integer))
      myColumn.DefaultValue = 0
      .Columns.Add(myColumn)

      myColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
      myColumn.DefaultValue = ""
      .Columns.Add(myColumn)

      myColumn = New DataColumn("Finalised", GetType(Boolean))
      myColumn.DefaultValue = False
      .Columns.Add(myColumn)

      myColumn = New DataColumn("Emailed", GetType(Boolean))
      myColumn.DefaultValue = False
      .Columns.Add(myColumn)

      myColumn = New DataColumn("Exported", GetType(Boolean))
      myColumn.DefaultValue = False
      .Columns.Add(myColumn)

      myColumn = New DataColumn("DeletedDate", GetType(Date))
      myColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      .Columns.Add(myColumn)

      myColumn = New DataColumn("CreatedDateTime", GetType(Date))
      .Columns.Add(myColumn)

      ' A Nothing default leaves the column DBNull until a read or save fills it, and the
      ' ConcurTimeStamp getter reports that as Nothing.
      myColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      myColumn.DefaultValue = Nothing
      .Columns.Add(myColumn)

      myColumn = New DataColumn("SupplierId", GetType(Integer))
      myColumn.DefaultValue = -1  ' Correct value will have to be set by the user, this makes sure we see the error.
      .Columns.Add(myColumn)

    End With


  End Sub

#End Region

#Region " Non Shared variables above "

  ''' <summary>
  ''' Returns False when no group matches the order or the matched group's ID is not positive;
  ''' otherwise it returns that group's Finalised flag.
  ''' </summary>
  Public Function IsGroupFinalisedForPurchaseOrder(purchaseOrder As PurchaseOrder) As Boolean
    Dim methodGroup = GetPurchaseOrderGroupForPurchaseOrder(purchaseOrder)

    If methodGroup Is Nothing OrElse Convert.ToInt32(methodGroup.ID) <= 0 Then
      Return False
    End If

    Return methodGroup.Finalised
  End Function

  ''' <summary>
  ''' First finds the payment group whose date range covers the order's InvoiceDate, then looks for
  ''' a live group of that payment group belonging to the order's supplier. The result is Nothing
  ''' when no group matches or the matched ID is negative.
  ''' </summary>
  Public Function GetPurchaseOrderGroupForPurchaseOrder(ByVal purchaseOrder As PurchaseOrder) As PurchaseOrderGroup
    'Part A get a purchase order payment group for the purchase order
    Dim paymentGroupObject As New PurchaseOrderPaymentGroup(mSysArgs)
    Dim fa As New PurchaseOrderPaymentGroup.FilterArguments
    ' The start date is inclusive and the end date exclusive. For example, a payment group from 1
    ' March to 1 April takes an invoice dated 15 March, but not one dated 1 April.
    fa.StartDate("<=") = purchaseOrder.InvoiceDate
    fa.EndDate(">") = purchaseOrder.InvoiceDate
    ' This lookup object is built with mSysArgs only, not with mDbTransaction.
    Dim paymentGroupRows = paymentGroupObject.ListAsDataTable(fa).AsEnumerable()
    ' FirstOrDefault over Integers yields 0 when no payment group covers the date, and the group
    ' search then uses payment group 0.
    Dim paymentGroupId = paymentGroupRows.Select(Function(dr) dr.NzInt("PurchaseOrderPaymentGroupId")).FirstOrDefault()
    'Part B  get groups for supplier 
    'Part C -> limit list and choose group for invoice.
    Dim matchedGroupForInvoice = ListAsPurchaseOrderGroupsByPurchaseOrderPaymentGroupId(paymentGroupId, Now()).AsEnumerable(). _
      Where(Function(g As PurchaseOrderGroup) g.SupplierId = purchaseOrder.InwardsReceipt.SupplierId). _
      FirstOrDefault()

    If matchedGroupForInvoice Is Nothing OrElse Convert.ToInt32(matchedGroupForInvoice.ID) < 0 Then
      Return Nothing
    End If

    Return matchedGroupForInvoice
  End Function

#End Region

#Region " Filter Arguments "

  ''' <summary>
  ''' Each property adds a condition on one column of TABLE_NAME with the given operator, "=" by
  ''' default, and each getter returns its stated fallback, such as 0 or an empty string, when that
  ''' value is not set. For example, Id("&lt;&gt;") = 5 leaves out the row with Id 5, as
  ''' ValidateRecordUsingDatabase does with its own ID.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PurchaseOrderGroupId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "PurchaseOrderGroupId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PurchaseOrderPaymentGroupId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PurchaseOrderPaymentGroupId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "PurchaseOrderPaymentGroupId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PurchaseOrderGroupNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property Finalised(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "Finalised", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(TABLE_NAME, "Finalised", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property Emailed(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "Emailed", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(TABLE_NAME, "Emailed", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "Exported", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Filters DeletedDate between two dates through the base SetDateRange.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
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
        Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Every new instance starts with the default DeletedDate parameter, so filters built here
    ''' carry it unless they are cleared, as GetDeleteFilterArguments does under EnforceDelete.
    ''' </summary>
    Public Sub New()
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub
  End Class

  ''' <summary>
  ''' Holds the column names as constants, for use wherever a literal name is needed.
  ''' </summary>
  Public Class FieldNames
    ''' <summary>
    ''' Id is an alias of PurchaseOrderGroupId and is left out of ToArray, so no column appears
    ''' twice.
    ''' </summary>
    Public Const Id As String = "PurchaseOrderGroupId"
    Public Const PurchaseOrderGroupId As String = "PurchaseOrderGroupId"
    Public Const PurchaseOrderPaymentGroupId As String = "PurchaseOrderPaymentGroupId"
    Public Const PurchaseOrderGroupNumber As String = "PurchaseOrderGroupNumber"
    Public Const Finalised As String = "Finalised"
    Public Const Emailed As String = "Emailed"
    Public Const Exported As String = "Exported"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const SupplierId As String = "SupplierId"
    Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderGroupId, PurchaseOrderPaymentGroupId, PurchaseOrderGroupNumber, Finalised, Emailed, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId FROM " & TABLE_NAME

    ''' <summary>
    ''' Returns the ten real columns in table order, used by InitDataRow and GetFieldNames.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {PurchaseOrderGroupId, PurchaseOrderPaymentGroupId, PurchaseOrderGroupNumber, Finalised, Emailed, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId}
    End Function
  End Class

#End Region

End Class
