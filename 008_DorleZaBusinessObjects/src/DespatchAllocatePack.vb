' Maps one row of the [dbo].[DespatchAllocatePack] table onto an object whose state lives in the
' inherited mDataRow; that table links a despatch to a pack, pallet, product and despatched order
' line. OldId and mbIsNew decide whether a save inserts or updates. AddNew, OpenRecord and the
' RecordData setter fill the row, the typed properties read and write it, and SaveRecord validates
' it, checks the concurrency timestamp and runs the SQL that SaveRecordDbCommandCreate builds. For
' the RadServerWinForms and RadServerWcfClient client types, saves, deletes, lists and generic
' operations go to mSysArgs.DalvaVanProvider instead of running SQL locally. Fetch and count
' helpers build the nested FilterArguments, whose constructor adds a deleted-date condition, and
' pass it to inherited query routines.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Each instance holds one current record in the inherited mDataRow. AddNew, OpenRecord,
''' DeleteRecord (which opens the record first) and SaveCheckedListData (which calls AddNew) all
''' replace that row, so after any of them the instance no longer holds the record it held before.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class DespatchAllocatePack
 Inherits Torvovia.Core.BaseBusinessClass

 'Generic to all tables
 Public Const DISPLAY_FIELDNAME As String = "DespatchID"

 ''' <summary>
 ''' NewCommon copies this into ClassNameAsWords, the text that the navigation properties and
 ''' DeleteRecord put into their error messages.
 ''' </summary>
 Public Const ClassNameToText As String = "Despatch Allocate Pack"

 'Table that this Class is based on
   Public Const TABLE_NAME As String = "[dbo].[DespatchAllocatePack]"

   ''' <summary>
   ''' Cache for the Despatch property. It is set back to Nothing when opening the related record
   ''' fails, so the next read starts over with a new object.
   ''' </summary>
   Private _despatch As Despatch
   ''' <summary>
   ''' Caches for the Pack, Pallet, Product and DespatchedOrderLine properties. They are reused
   ''' across reads and reloaded whenever the matching key column changes.
   ''' </summary>
   Private _pack As Pack
   Private _pallet As Pallet
   Private _product As Product
   Private _despatchedOrderLine As OrderLine

   Public SkipDbUniquesness As Boolean

   ''' <summary>
   ''' ValidateRecordUsingDatabase adds this message under the ConcurTimeStamp field when the stored
   ''' timestamp no longer matches.
   ''' </summary>
   Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

   ''' <summary>
   ''' ListAsDataTable appends this after the WHERE clause, so its results are always sorted by
   ''' DespatchID.
   ''' </summary>
   Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchID"

   ''' <summary>
   ''' Base query for ListAsDataTable. DespatchID comes back under the column name Despatch, so code
   ''' that reads that table must use [Despatch], not DespatchID.
   ''' </summary>
   Private Const LIST_SQL As String = "SELECT DespatchAllocatePackId, DespatchID As [Despatch], PackId, PalletId" & _
                                   " FROM [dbo].[DespatchAllocatePack]"

 Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
  ' Lets base-class code get the nested FilterArguments type, whose constructor adds the default
  ' deleted-date condition.
  Return New FilterArguments()
 End Function


 ''' <summary>
 ''' Parameter that relate field names with properties.
 ''' </summary>
 Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
  ' Matches the property's exact member name. Any property not listed, such as Despatch or
  ' RecordData, raises NotSupportedException. PackId maps to the column spelling PackID.
  Select Case m.Name
   Case "ID" : Return "DespatchAllocatePackId"
   Case "DespatchId" : Return DISPLAY_FIELDNAME
   Case "PackId" : Return "PackID"
   Case "PalletId" : Return "PalletId"
   Case "ProductId" : Return "ProductId"
   Case "DespatchedOrderLineId" : Return "DespatchedOrderLineId"
   Case "DeletedDate" : Return "DeletedDate"
   Case "CreatedDateTime" : Return "CreatedDateTime"
   Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
   Case Else
    Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
  End Select
 End Function

#Region "Class Global Properties"

 Public Overrides ReadOnly Property GenericUIEnabled As Boolean
  Get
   Return False
  End Get
 End Property

 Public Overrides Function ToString() As String
   ' Returns the same text as UniqueDescription, which is the DespatchId value.
   Return UniqueDescription
 End Function

   Public Overrides ReadOnly Property UniqueDescription() As String
       Get
           ' The builder starts empty, so the separator branch is not taken and the result is just
           ' DespatchId as text. A DespatchId of 42 gives "42", and a key left at its -1 column
           ' default gives "-1".
           Dim sBuilder As New System.Text.StringBuilder

           If sBuilder.Length > 0 Then
               sBuilder.Append(", ")
           End If
           sBuilder.Append(DespatchId.ToString)


           Return sBuilder.ToString
       End Get
   End Property


   Public Overrides ReadOnly Property FindMember() As String
       Get
           Return ""
       End Get
   End Property


   Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
       Get
           ' This key column is the identity that the insert reads back through SCOPE_IDENTITY,
           ' and UPDATE and DELETE filter on it.
           Return "DespatchAllocatePackId"
       End Get
   End Property

   Public Overrides ReadOnly Property ValueMember() As String
       Get
           Return "DespatchAllocatePackId"
       End Get
   End Property

   Public Overrides ReadOnly Property DisplayMember() As String
       Get
           ' The display member is the DespatchID column. FetchListForComboControl instead shows
           ' DespatchRef under the alias [Despatch].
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

#End Region

#Region "Table Fields"

 ''' <summary>
 ''' ID - Primary Key.
 ''' </summary>
 Public Overrides Property ID() As Object
  Get
   ' A DBNull key reads as 0. That is the same value mDataTableInit gives new rows, and 0 is what
   ' OpenRecord and the RecordData setter treat as no record.
   If IsDBNull(mDataRow("DespatchAllocatePackId")) Then
    Return 0
   Else
    Return mDataRow("DespatchAllocatePackId")
   End If
  End Get
  Set(ByVal Value As Object)
   ' Both Nothing and DBNull are stored as DBNull, which the getter then reports as 0.
   If Value Is Nothing OrElse IsDBNull(Value) Then
    mDataRow("DespatchAllocatePackId") = DBNull.Value
   Else
    mDataRow("DespatchAllocatePackId") = Value
   End If
  End Set
 End Property

  ''' <summary>
  ''' Despatch.
  ''' </summary>
  <Required(ErrorMessage:="Despatch is required")>
  <System.ComponentModel.DisplayName("Despatch")>
  <UIHint("DDLDespatchs")>
  <RadPropertyKey("[dbo].[DespatchAllocatePack]", "DespatchID")>
  <RadListFilterAttribute(True, 0)>
  Public Property DespatchId() As Integer
    Get
     ' The column is returned through an implicit conversion to Integer. mDataTableInit gives it a
     ' default of -1, and because this getter has no DBNull check (unlike ID), a DBNull value
     ' raises InvalidCastException.
     Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal Value As Integer)
      mDataRow(DISPLAY_FIELDNAME) = Value
    End Set
  End Property

  ''' <summary>
  ''' Class property.
  ''' </summary>
  Public ReadOnly Property Despatch() As Despatch
   Get
     ' The first read creates a blank Despatch that shares this record's system arguments and
     ' transaction.
     If Me._despatch Is Nothing Then
       Me._despatch = New Despatch(mSysArgs, mDbTransaction)
       Me._despatch.AddNew()
     End If
     With Me._despatch
        ' Reloads only when the cached object's ID differs from DespatchId. A key of -1, the
        ' column default, gives a blank new Despatch instead of a database read. Example: after
        ' DespatchId changes from 5 to 8, the next read opens Despatch 8, and reading again with 8
        ' returns the cached object without a query.
        If CInt(.ID) <> Me.DespatchId Then
         If Me.DespatchId = -1 Then
          .AddNew()
         Else
           Dim opResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.DespatchId)
           ' On failure the cache is cleared before the exception is thrown, so a later read
           ' starts from a new object instead of reusing this one.
           If opResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
             Me._despatch = Nothing
             Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & opResult.ErrorMessage)
           End If
         End If
        End If
      End With

      Return Me._despatch
    End Get
  End Property

  ''' <summary>
  ''' Pack.
  ''' </summary>
  <Required(ErrorMessage:="Pack is required")>
  <System.ComponentModel.DisplayName("Pack")>
  <UIHint("DDLPacks")>
  <RadPropertyKey("[dbo].[DespatchAllocatePack]", "PackID")>
  <RadListFilterAttribute(True, 0)>
  Public Property PackId() As Integer
    Get
     Return mDataRow("PackID")
    End Get
    Set(ByVal Value As Integer)
      mDataRow("PackID") = Value
    End Set
  End Property

  ''' <summary>
  ''' Class property.
  ''' </summary>
  Public ReadOnly Property Pack() As Pack
   Get
     ' Same lazy-load pattern as Despatch, keyed on PackId. PackID defaults to 0 rather than -1 in
     ' mDataTableInit, so the -1 branch below does not apply to a fresh row's key.
     If Me._pack Is Nothing Then
       Me._pack = New Pack(mSysArgs, mDbTransaction)
       Me._pack.AddNew()
     End If
     With Me._pack
        ' Reloads when the cached ID no longer equals PackId; an unchanged key reuses the cached
        ' Pack.
        If CInt(.ID) <> Me.PackId Then
         If Me.PackId = -1 Then
          .AddNew()
         Else
           Dim opResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PackId)
           If opResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
             Me._pack = Nothing
             Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & opResult.ErrorMessage)
           End If
         End If
        End If
      End With

      Return Me._pack
    End Get
  End Property

  ''' <summary>
  ''' Pallet.
  ''' </summary>
  <Required(ErrorMessage:="Pallet is required")>
  <System.ComponentModel.DisplayName("Pallet")>
  <UIHint("DDLPallets")>
  <RadPropertyKey("[dbo].[DespatchAllocatePack]", "PalletId")>
  <RadListFilterAttribute(True, 0)>
  Public Property PalletId() As Integer
    Get
     Return mDataRow("PalletId")
    End Get
    Set(ByVal Value As Integer)
      mDataRow("PalletId") = Value
    End Set
  End Property

  ''' <summary>
  ''' Class property.
  ''' </summary>
  Public ReadOnly Property Pallet() As Pallet
   Get
     ' Same lazy-load pattern as Despatch, keyed on PalletId, whose column defaults to -1.
     If Me._pallet Is Nothing Then
       Me._pallet = New Pallet(mSysArgs, mDbTransaction)
       Me._pallet.AddNew()
     End If
     With Me._pallet
        If CInt(.ID) <> Me.PalletId Then
         If Me.PalletId = -1 Then
          .AddNew()
         Else
           Dim opResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PalletId)
           If opResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
             Me._pallet = Nothing
             Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & opResult.ErrorMessage)
           End If
         End If
        End If
      End With

      Return Me._pallet
    End Get
  End Property

  ''' <summary>
  ''' Product.
  ''' </summary>
  <Required(ErrorMessage:="Product is required")>
  <System.ComponentModel.DisplayName("Product")>
  <UIHint("DDLProducts")>
  <RadPropertyKey("[dbo].[DespatchAllocatePack]", "ProductId")>
  <RadListFilterAttribute(True, 0)>
  Public Property ProductId() As Integer
    Get
     Return mDataRow("ProductId")
    End Get
    Set(ByVal Value As Integer)
      mDataRow("ProductId") = Value
    End Set
  End Property

  ''' <summary>
  ''' Class property.
  ''' </summary>
  Public ReadOnly Property Product() As Product
   Get
     ' Same lazy-load pattern as Despatch, keyed on ProductId, whose column defaults to -1.
     If Me._product Is Nothing Then
       Me._product = New Product(mSysArgs, mDbTransaction)
       Me._product.AddNew()
     End If
     With Me._product
        If CInt(.ID) <> Me.ProductId Then
         If Me.ProductId = -1 Then
          .AddNew()
         Else
           Dim opResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.ProductId)
           If opResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
             Me._product = Nothing
             Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & opResult.ErrorMessage)
           End If
         End If
        End If
      End With

      Return Me._product
    End Get
  End Property

  ''' <summary>
  ''' Despatched Order Line.
  ''' </summary>
  <Required(ErrorMessage:="Despatched Order Line is required")>
  <System.ComponentModel.DisplayName("Despatched Order Line")>
  <UIHint("DDLOrderLines")>
  <RadPropertyKey("[dbo].[DespatchAllocatePack]", "DespatchedOrderLineId")>
  <RadListFilterAttribute(True, 0)>
  Public Property DespatchedOrderLineId() As Integer
    Get
     Return mDataRow("DespatchedOrderLineId")
    End Get
    Set(ByVal Value As Integer)
      mDataRow("DespatchedOrderLineId") = Value
    End Set
  End Property

  ''' <summary>
  ''' Class property.
  ''' </summary>
  Public ReadOnly Property DespatchedOrderLine() As OrderLine
   Get
     ' Same lazy-load pattern as Despatch, but the related type is OrderLine and the key is
     ' DespatchedOrderLineId.
     If Me._despatchedOrderLine Is Nothing Then
       Me._despatchedOrderLine = New OrderLine(mSysArgs, mDbTransaction)
       Me._despatchedOrderLine.AddNew()
     End If
     With Me._despatchedOrderLine
        If CInt(.ID) <> Me.DespatchedOrderLineId Then
         If Me.DespatchedOrderLineId = -1 Then
          .AddNew()
         Else
           Dim opResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.DespatchedOrderLineId)
           If opResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
             Me._despatchedOrderLine = Nothing
             Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & opResult.ErrorMessage)
           End If
         End If
        End If
      End With

      Return Me._despatchedOrderLine
    End Get
  End Property

  ''' <summary>
  ''' Deleted Date.
  ''' </summary>
  <System.ComponentModel.DisplayName("Deleted Date")>
  <RadPropertyKey("[dbo].[DespatchAllocatePack]", "DeletedDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
     ' Read without a DBNull check. AddNew and the column default both fill this column with
     ' Constants.EmptyDateValue.
     Return mDataRow("DeletedDate")
    End Get
    Set(ByVal Value As Date)
     ' Nothing for a Date is the type's default value, so an unset date is stored as
     ' Constants.EmptyDateValue instead.
     If Value = Nothing Then
      Value = Constants.EmptyDateValue
     End If
     ' RecordIsDeleted follows the date: any value other than Constants.EmptyDateValue marks the
     ' record deleted. This is how ReActivateRecord clears the flag simply by setting the empty
     ' value.
     Me.RecordIsDeleted = Value <> Constants.EmptyDateValue
      mDataRow("DeletedDate") = Value
    End Set
  End Property

  ''' <summary>
  ''' Created Date Time.
  ''' </summary>
  <System.ComponentModel.DisplayName("Created Date Time")>
  <RadPropertyKey("[dbo].[DespatchAllocatePack]", "CreatedDateTime")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
     ' This column has no default, so a row not made by AddNew or loaded from the database holds
     ' DBNull, which reads as Nothing (the default Date).
     If IsDBNull(mDataRow("CreatedDateTime")) Then
      Return Nothing
     Else
      Return mDataRow("CreatedDateTime")
     End If
    End Get
  End Property

  ''' <summary>
  ''' Concur Time Stamp: SqlTransaction control.
  ''' </summary>
  <System.ComponentModel.DisplayName("Concur Time Stamp")>
  <RadPropertyKey("[dbo].[DespatchAllocatePack]", "ConcurTimeStamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
     ' Empty until a load or save supplies the database value.
     ' SaveRecordDbCommandCreateAddParameters sends the value back as input on every update.
     If IsDBNull(mDataRow("ConcurTimeStamp")) Then
      Return Nothing
     Else
      Return mDataRow("ConcurTimeStamp")
     End If
    End Get
    Set(ByVal Value As Byte())
      mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property

#End Region

#Region "Record Functions"

 Public Overrides Sub AddNew()
  ' Marks the row for insert. mbIsNew makes SaveRecordDbCommandCreate build the INSERT, and OldId
  ' 0 clears the key that updates and IsTimeStampCurrent filter on.
  mbIsNew = True
  OldId = 0

  RecordIsDeleted = False

  ' Replaces the whole row and discards any loaded values. CreatedDateTime is set here in memory
  ' but is not part of the INSERT. DeletedDate starts empty, so the record counts as not deleted.
  mDataRow = CreateDataRow()
  mDataRow("CreatedDateTime") = System.DateTime.Now
  mDataRow("DeletedDate") = Constants.EmptyDateValue
 End Sub

 Public Overrides Sub Clone() 'The underlying code will have to be updated as required just in case it is used.
   ' Keeps every loaded column but zeroes the key and sets mbIsNew, so the next SaveRecord inserts
   ' a copy with a new identity instead of updating the source row. ConcurTimeStamp is left as it
   ' was.
   mbIsNew = True
   OldId = 0
   mDataRow("DespatchAllocatePackId") = 0
 End Sub

 Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

   Return MyBase.RecordExists(filterArgs)
 End Function

 'This command is a quick way of checking that a record exists.
 Public Overrides Function RecordExists(ByVal value As Object) As Boolean
  ' A DBNull key returns False without a query. Any other value is matched against
  ' DespatchAllocatePackId with "="; Nothing becomes 0 when assigned to the Integer Id filter
  ' property, so it still runs a lookup.
  If IsDBNull(value) Then
   Return False
  Else
   Dim filterArgs As FilterArguments = New FilterArguments
   With filterArgs
     .ClearFilterParameters()
     .Id("=") = value
   End With
   Return RecordExists(filterArgs)
  End If
 End Function

 Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
  Dim newRow As System.Data.DataRow
  ' A throwaway instance supplies an empty row with this class's column schema. The base overload
  ' then fills the caller's row using the column list from FieldNames.ToArray.
  Dim sClassName = New DespatchAllocatePack(mSysArgs, mDbTransaction)
  newRow = sClassName.mDataTable.NewRow
  InitDataRow(dataRow, newRow, FieldNames.ToArray)
 End Sub

 Public Function GetIdByCode(ByVal value As String) As Integer
   Return MyBase.GetIdByCode(Of Integer)(value)
 End Function

 Public Overrides Function GetFieldNames() As String()
  ' The column order matches the SELECT lists in GetOpenRecordSelect and
  ' FieldNames.OpenRecordSelect.
  Return FieldNames.ToArray
 End Function

 Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
   ' Returns Failure with no query when the value is 0; Nothing also converts to 0. Because of
   ' CInt, a non-numeric value raises InvalidCastException here instead of producing a result.
   If CInt(value) = 0 Then
     Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
   End If

   Dim filterArgs = New FilterArguments
   With filterArgs
     .ClearFilterParameters()
     .Id("=") = value
   End With

   Return OpenRecordByFilterArguments(filterArgs)
 End Function

   Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
       Return MyBase.OpenRecordByFilterArguments(filterArgs)
   End Function

 Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
  Return MyBase.SaveRecord()
 End Function

 Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
   Dim opResult As IMethodResult = New MethodResult
   Dim beSoftAction As IObjectEvents.zalbeRexAction

   ' The audit and broadcast action is fixed from mbIsNew before saving, because a successful
   ' insert sets mbIsNew to False further down.
   If mbIsNew Then
     beSoftAction = IObjectEvents.zalbeRexAction.SaveNew
   Else
     beSoftAction = IObjectEvents.zalbeRexAction.SaveUpdate
   End If

   Dim warnings As List(Of Torvovia.Interfaces.IValidateRecordResult)

   ' Remote clients hand the whole save to DalvaVanProvider. The local validation, timestamp check
   ' and HasChanges test below are not run on that path.
   Select Case mSysArgs.ClientType
     ' For these client types the provider writes any error text into ma.ErrorMessage. The event
     ' is broadcast, with the current ID, only when the provider reports success.
     Case ISystemArguments.ClientTypeIndex.RadServerWinForms, ISystemArguments.ClientTypeIndex.RadServerWcfClient

       Dim ma = New MethodResult
       If mSysArgs.DalvaVanProvider.SaveRecordData(Me, ma.ErrorMessage) Then
         'all good
         If broadCastEvents Then Broadcast(beSoftAction, Me.ID)
         ma.Result = IMethodResult.MethodResultStatus.Successful
       Else
         ma.Result = IMethodResult.MethodResultStatus.Unsuccessful
       End If

       Return ma


     Case Else
       ' Cleared at the start of each local save; only an update that matches no row sets it
       ' again.
       ReOpenRequired = False

       ' ValidateRecord's missing-key errors and the timestamp check share one list. Any entry at
       ' all stops the save before a command is built, and the entries are returned to the caller
       ' inside the result.
       warnings = ValidateRecord()

       'Check record at database level.
       ValidateRecordUsingDatabase(warnings)

       If warnings.Count > 0 Then
         opResult = New MethodResult(warnings)
         Return opResult
       End If

       ' A record with no pending changes returns Successful without touching the database, so no
       ' audit or broadcast happens either.
       If Not HasChanges Then
         opResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
         Return opResult
       End If

       Try
         ' Builds an INSERT or UPDATE from mbIsNew. The same command carries the ReturnId and
         ' ConcurTimeStamp output parameters that are read below.
         Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

         Dim rowCount As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

         'Concurrency check
         If rowCount = 0 Then 'No records were updated therefore we assume the record has changed since it was opened for editing.
           ' The UPDATE's WHERE clause includes the timestamp, so if another save changed the row
           ' after ValidateRecordUsingDatabase checked it, no row matches. Example: the record is
           ' opened with timestamp A, another user saves and the stored value becomes B, so this
           ' update filters on A and changes nothing. ReOpenRequired tells the caller to reload.
           ReOpenRequired = True
           Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsUpdated)
         End If

         ' Only inserts take the new identity from ReturnId; updates keep their existing key.
         If mbIsNew Then mDataRow("DespatchAllocatePackId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

         ' The literal always has a length, so the refreshed timestamp from the database is always
         ' stored, and the next update filters on it.
         If "ConcurTimeStamp".Length > 0 Then
           mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
         End If

         'Code below is common across a variety of methods but can only be executed after the above code has run successfully.
         SaveRecordAudit(beSoftAction) 'Updated in v1.0.58
         ' SaveRecordAudit runs while the row still carries its pending changes; AcceptChanges
         ' then marks the row Unchanged.
         mDataRow.AcceptChanges()

         'This command is for database management objects only.
         If broadCastEvents Then Broadcast(beSoftAction, Me.ID)

         ' OldId now holds the saved key, which CreateUpdateDbCommand binds to @WhereId and
         ' IsTimeStampCurrent filters on. After an insert, this turns the next save into an update
         ' of the new row.
         OldId = ID
         mbIsNew = False
         opResult.Result = IMethodResult.MethodResultStatus.Successful

       Catch ex As Exception
         ' Any exception is returned as a result rather than thrown. mbIsNew and OldId are changed
         ' only after the audit and AcceptChanges, so a failure anywhere above leaves them
         ' unchanged.
         opResult = New MethodResult("Error Saving Despatch Allocate Pack", ex)
       End Try
       Return opResult
   End Select
 End Function

   ''' <summary>
   ''' Keeps the links between one despatch (parentId) and a set of pack IDs in step: each checked
   ''' pack gets a row if it has none, and any rows for an unchecked pack are deleted. Example:
   ''' parentId 7 with checked {3, 5} and unchecked {9} inserts (7, 3) and (7, 5) where missing and
   ''' deletes any (7, 9) rows. The local path does not read datObject, parentObjectTypeName or
   ''' optionalArgument.
   ''' </summary>
   Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

       Dim opResult As Torvovia.Interfaces.IMethodResult
       Select Case mSysArgs.ClientType
           Case ISystemArguments.ClientTypeIndex.RadServerWinForms, ISystemArguments.ClientTypeIndex.RadServerWcfClient

               Dim ma As New MethodResult
               ' The provider receives every argument and fills ma.ErrorMessage on failure. No
               ' event is broadcast on this path.
               If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, ma.ErrorMessage) Then
                   'All good.
                   ma.Result = IMethodResult.MethodResultStatus.Successful
               Else
                   ma.Result = IMethodResult.MethodResultStatus.Unsuccessful
               End If

               Return ma


           Case Else

               ' parentId and each array element are narrowed to Integer by implicit conversion,
               ' so non-numeric values raise InvalidCastException. A Nothing array raises
               ' NullReferenceException at .Length; an empty array is simply skipped.
               Dim iParentID As Integer = parentId
               Dim filterArgs As New FilterArguments

               With filterArgs
                   For recCnt = 0 To checkedValues.Length - 1
                       Dim itemId As Integer = checkedValues(recCnt)
                       ' The filter is reset for each item, so conditions from the previous item
                       ' do not carry over.
                       .ClearFilterParameters()
                       .DespatchId("=") = iParentID
                       .PackId("=") = itemId
                       ' Existence is checked on despatch and pack only. A duplicate pack ID in
                       ' checkedValues therefore finds the row inserted on its first pass and adds
                       ' nothing.
                       If Not RecordExists(filterArgs) Then
                           'If the orderline does not exist then create it
                           AddNew()
                           Me.DespatchId = iParentID
                           Me.PackId = itemId

                           opResult = SaveRecord(False) 'No need to broadcast an event for detail record

                           ' The first failed insert stops processing and is returned; links saved
                           ' before it are not undone here.
                           If opResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                               Return opResult
                           End If
                       Else
                           'If the orderline already exists then do nothing
                       End If
                   Next

                   'Delete any existing Order Lines that do not contain the detail item in question.
                   For recCnt = 0 To unCheckedValues.Length - 1
                       Dim itemId As Integer = unCheckedValues(recCnt)
                       .ClearFilterParameters()
                       .DespatchId("=") = iParentID
                       .PackId("=") = itemId
                       If RecordExists(filterArgs) Then
                           'If the orderline exists then delete it
                           EnforceDelete = True
                           ' Removes every row for this despatch and pack in one call, with no
                           ' broadcast and with warnings ignored.
                           opResult = DeleteRecordsByFilterArguments(filterArgs, False, True)

                           If opResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                               Return opResult
                           End If
                       Else
                           'If the orderline does not exist then do nothing
                       End If
                   Next

               End With
               Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
       End Select
   End Function

 Public Overrides ReadOnly Property HasChanges As Boolean
   Get
     Return MyBase.HasChanges
   End Get
 End Property

 ''' <summary>
 ''' The INSERT or UPDATE choice comes from mbIsNew, while bIsInsert only sets the timestamp
 ''' parameter's direction. SaveRecord passes mbIsNew for both, so they agree on that path.
 ''' </summary>
 Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Global.Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

   Dim myDbCommand As System.Data.Common.DbCommand

   If mbIsNew Then
     myDbCommand = CreateInsertDbCommand(myDb)
   Else
     myDbCommand = CreateUpdateDbCommand(myDb)
   End If

   SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

   Return myDbCommand
 End Function

 ''' <summary>
 ''' Creates the insert database command.
 ''' </summary>
 Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Global.Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

   'Code to Insert Record (Without Identity scope Which is the PK)
   Dim sSql As New System.Text.StringBuilder()

   ' Only six columns are sent; the identity key, CreatedDateTime and ConcurTimeStamp are left to
   ' the database.
   sSql.Append("INSERT INTO [dbo].[DespatchAllocatePack](")

   sSql.Append(DISPLAY_FIELDNAME)
   sSql.Append(", PackID")
   sSql.Append(", PalletId")
   sSql.Append(", ProductId")
   sSql.Append(", DespatchedOrderLineId")
   sSql.Append(", DeletedDate")
   sSql.Append(") VALUES(")

   sSql.Append(" @DespatchID")
   sSql.Append(", @PackID")
   sSql.Append(", @PalletId")
   sSql.Append(", @ProductId")
   sSql.Append(", @DespatchedOrderLineId")
   sSql.Append(", @DeletedDate")
   ' SCOPE_IDENTITY returns the key this INSERT generated in the same scope. The output parameters
   ' therefore receive the new row's key and its database-assigned timestamp in the same round
   ' trip.
   sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchAllocatePack] WHERE DespatchAllocatePackId= SCOPE_IDENTITY()")

   Return myDb.GetSqlStringCommand(sSql.ToString())
 End Function

 ''' <summary>
 ''' Creates the update database command.
 ''' </summary>
 Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Global.Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

   'Code to Update Record
   Dim sSql As New System.Text.StringBuilder()
   sSql.Append("UPDATE [dbo].[DespatchAllocatePack] SET ")
   sSql.Append(SaveRecordUpdateSQLGet)
   ' The key filter uses OldId rather than the current ID. The timestamp filter makes a stale
   ' record match no row, which SaveRecord reports as NoRecordsUpdated.
   sSql.Append(" WHERE DespatchAllocatePackId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
   ' The trailing SELECT reads the new timestamp back into @ConcurTimeStamp and echoes the key
   ' into @ReturnId.
   sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchAllocatePack] WHERE DespatchAllocatePackId=@WhereId")
   Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSql.ToString())

   'Add Where Parameters Now as the order of the parameters is important
   'With SQL Server
   myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)

   Return myDbCommand
 End Function

   Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Global.Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

       ' Column values are added under the same names that the INSERT text uses; DespatchID takes
       ' its name from DISPLAY_FIELDNAME.
       myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, DespatchId)
       myDb.AddInParameter(myDbCommand, "PackID", System.Data.DbType.Int32, PackId)
       myDb.AddInParameter(myDbCommand, "PalletId", System.Data.DbType.Int32, PalletId)
       myDb.AddInParameter(myDbCommand, "ProductId", System.Data.DbType.Int32, ProductId)
       myDb.AddInParameter(myDbCommand, "DespatchedOrderLineId", System.Data.DbType.Int32, DespatchedOrderLineId)
       myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)

       ' Code for CreatedDateTime Field Programatically Removed from Save
       Dim param As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
       ' The timestamp parameter is added through SqlClient, so the command must be a SqlCommand
       ' or the CType raises InvalidCastException. An insert only receives the timestamp; an
       ' update sends the current one for the WHERE clause and gets the new one back in the same
       ' parameter.
       If bIsInsert Then
        param.Direction = ParameterDirection.Output
       Else
        param.Direction = ParameterDirection.InputOutput
        param.Value = ConcurTimeStamp
       End If

       ' SaveRecord reads ReturnId back only after an insert.
       myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
   End Sub

   ''' <summary>
   ''' Checks only that each of the five keys is not exactly 0. Each failure is reported under its
   ''' own column name, so several can come back together; an empty list means the record passes.
   ''' </summary>
   Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

       Dim errors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

   If DespatchId = 0 Then
    errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Despatch must be specified."))
   End If
   If PackId = 0 Then
    errors.Add(New Torvovia.Core.ValidateRecordResult("PackID", "Pack must be specified."))
   End If
   If PalletId = 0 Then
    errors.Add(New Torvovia.Core.ValidateRecordResult("PalletId", "Pallet must be specified."))
   End If
   If ProductId = 0 Then
    errors.Add(New Torvovia.Core.ValidateRecordResult("ProductId", "Product must be specified."))
   End If
   If DespatchedOrderLineId = 0 Then
    errors.Add(New Torvovia.Core.ValidateRecordResult("DespatchedOrderLineId", "Despatched Order Line must be specified."))
   End If

       Return errors
   End Function

   ''' <summary>
   ''' This function should only perform a quick check that doesn't take to long. This code runs on the current UI thread.
   ''' </summary>
   Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

       ' A stale timestamp becomes an ordinary validation entry, so SaveRecord refuses the save
       ' with the concurrency message before any command runs.
       If IsTimeStampCurrent() = False Then
           errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
       End If
   End Sub

   Public Overrides Function IsTimeStampCurrent() As Boolean
       ' The literal is never empty, so this early return is not reached and the check always goes
       ' to the database.
       If "ConcurTimeStamp".Length = 0 Then
           Return True
       End If

       Dim filterArgs As New FilterArguments
       With filterArgs
           .ClearFilterParameters()
           ' Matches the row that was opened (OldId) against the timestamp held in memory. The
           ' inherited overload decides from this filter whether the row is still current.
           .Id("=") = OldId
           .ConcurTimeStamp("=") = ConcurTimeStamp
       End With
       Return IsTimeStampCurrent(filterArgs)
   End Function


 Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
  ' Equals on the boxed value matches only an Integer 0. A 0 passed as a Long or as a string does
  ' not take this branch.
  If value.Equals(0) Then
   Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & Me.ClassNameAsWords & " & record where DespatchAllocatePackId has not been specified.")
  End If

  Select Case mSysArgs.ClientType
   Case ISystemArguments.ClientTypeIndex.RadServerWinForms, ISystemArguments.ClientTypeIndex.RadServerWcfClient
    Dim opResult = New MethodResult
    ' The provider receives EnforceDelete and ignoreWarnings and fills opResult.ErrorMessage on
    ' failure. A Delete event is broadcast only on success.
    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, opResult.ErrorMessage) Then
     'All good
     If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
     opResult.Result = IMethodResult.MethodResultStatus.Successful
    Else
     opResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
    End If
    Return opResult

   Case Else
    'Allow deletion of a parent record without the need to specify ignoring any children warnings.
    Try
     'This code below was added for the tcxSchedulerStorage component.
     Dim opResult = OpenRecord(value)

     ' Opening the record loads it into this instance. Unless EnforceDelete is set, a record whose
     ' DeletedDate is earlier than the server date counts as already deleted and returns
     ' Successful without further work.
     If opResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
      'Record is already deleted therefore nothing to do.
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
     End If

     'Make sure a record is found before trying to delete its children (just in case).
     If opResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return opResult
     'Ask the record if is OK to delete.
     opResult = DeleteRecordOK(value, True)
     ' DeleteRecordOK is called with ignoreWarnings True, so warnings alone do not block the
     ' delete, but an error message still does.
     If opResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return opResult
                       'Delete children first.
           opResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
           ' Children are deleted before the parent row; in this class DeleteChildren always
           ' succeeds.
           If opResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return opResult

           'Now delete the parent record.
           Dim filterArgs = New FilterArguments

    With filterArgs
     .ClearFilterParameters()
     .Id("=") = value
    End With
    ' The inherited CreateDeleteDbCommand builds the delete from the Id filter, and the Using
    ' block disposes the command after it runs.
    Using myDbCommand As Global.System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)

     Dim rowCount As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    ' RecordIsDeleted and the audit are set only after the command has run without an exception.
    Me.RecordIsDeleted = True
    DeleteRecordAudit()

    'For database management objects only.
    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception
           ' SQL Server error 547 is a constraint conflict, and its text is passed to
           ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Any other exception becomes a
           ' generic delete error that includes the exception message.
           If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
               'Foreign key constraint violated
               Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
           Else
               Return New MethodResult("Error Deleting 'Despatch Allocate Pack' Record: " & ex.Message, ex)
           End If
    End Try
   End Select
 End Function

  ''' <summary>
  ''' Responsible for notifying the user if deleting this record will delete other associated dependant records.
  ''' Returns MethodResultStatus.Failure if it was not OK to delete the record; otherwise IMethodResult.MethodResultStatus.Successful is returned.
  ''' </summary>
 Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

  ' Starts as Failure, so both paths return Failure unless one of them sets Successful.
  Dim opResult As New MethodResult(IMethodResult.MethodResultStatus.Failure)
   Select Case mSysArgs.ClientType
    ' Remote clients get both messages and the verdict from DalvaVanProvider. The Failure result
    ' is kept whenever it answers False.
    Case ISystemArguments.ClientTypeIndex.RadServerWinForms, ISystemArguments.ClientTypeIndex.RadServerWcfClient
     If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, opResult.ErrorMessage, opResult.WarningMessage, ignoreWarnings) Then
      'All good
      opResult.Result = IMethodResult.MethodResultStatus.Successful
     Else
      'Failed
      opResult.Result = IMethodResult.MethodResultStatus.Failure
     End If
     Return opResult

   Case Else
     Dim recName = Me.ClassNameAsWords

           ' The checks run in a fixed order: an error message returns the Failure result,
           ' ignoreWarnings returns a new Successful result, a warning message returns Failure,
           ' and otherwise the result is switched to Successful.
           If Len(opResult.ErrorMessage) > 0 Then : Return opResult
           ElseIf ignoreWarnings Then : Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
           ElseIf Len(opResult.WarningMessage) > 0 Then : Return opResult
           Else : opResult.Result = IMethodResult.MethodResultStatus.Successful : Return opResult
           End If
   End Select
 End Function

 Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
  ' The work is done through a second instance created with the system arguments only, not with
  ' this instance's mDbTransaction. The inherited overload receives every flag.
  Return DeleteRecordsByIds(New DespatchAllocatePack(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
 End Function

 Public Overrides Function DeleteAllRecords() As IMethodResult
  'This Function delete all the records in the table. Use With Care.
  Dim filterArgs As New FilterArguments
  ' The filter holds only what the FilterArguments constructor adds and has no key condition. The
  ' call neither broadcasts nor ignores warnings.
  Return DeleteRecordsByFilterArguments(filterArgs, False, False)
 End Function

  ''' <summary>
  ''' Method exists just for the sake of DeleteRecord function above.
  ''' If this methods fails, it will raise an error, which will be trapped by the DeleteRecord function.
  ''' </summary>
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
     ' This class deletes no child records here, so the result is Successful.
     Try
      'Perform child delete functionality here.
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

     Catch ex As Exception
        Return New MethodResult("Error deleting child records for Despatch Allocate Pack", ex)
     End Try
  End Function

  Private Function GetDeleteFilterArguments() As FilterArguments
   Dim filterArgs As New FilterArguments
   ' With EnforceDelete False, the filter keeps the deleted-date condition that the
   ' FilterArguments constructor added. With EnforceDelete True, ClearFilterParameters resets it
   ' first.
   If EnforceDelete Then filterArgs.ClearFilterParameters()
   Return filterArgs
  End Function

 Public Function DeleteRecordsByDespatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  ' Deletes every row with this DespatchID through the inherited DeleteRecordsByFilterArguments.
  ' Whether the deleted-date condition stays in the filter depends on EnforceDelete, through
  ' GetDeleteFilterArguments.
  Dim filterArgs = GetDeleteFilterArguments()
  filterArgs.DespatchId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
 End Function

 Public Function DeleteRecordsByPackId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  ' Same as DeleteRecordsByDespatchId, but the rows are matched on PackID.
  Dim filterArgs = GetDeleteFilterArguments()
  filterArgs.PackId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
 End Function

 Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  ' Same as DeleteRecordsByDespatchId, but the rows are matched on PalletId.
  Dim filterArgs = GetDeleteFilterArguments()
  filterArgs.PalletId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
 End Function

 Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  ' Same as DeleteRecordsByDespatchId, but the rows are matched on ProductId.
  Dim filterArgs = GetDeleteFilterArguments()
  filterArgs.ProductId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
 End Function

 Public Function DeleteRecordsByDespatchedOrderLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  ' Same as DeleteRecordsByDespatchId, but the rows are matched on DespatchedOrderLineId.
  Dim filterArgs = GetDeleteFilterArguments()
  filterArgs.DespatchedOrderLineId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
 End Function

 Public Overrides Sub ReActivateRecord(ByVal value As Object)
  ' The literal is never empty, so reactivation always goes ahead.
  If "DeletedDate".Length = 0 Then Exit Sub 'Can not reactivate a record unless DeletedDate is present.
  'This function reactivates the deleted record.

  'Reopen record
  Dim myBaseClass As New DespatchAllocatePack(mSysArgs, mDbTransaction)
  ' A separate instance is opened, so this instance's current row is left alone. A failed open or
  ' save is thrown as ApplicationException rather than returned.
  Dim opResult = myBaseClass.OpenRecord(value)
  If opResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New System.ApplicationException(opResult.ErrorMessage)

  'Strip minutes from the deleted date so that all records deleted at the same time as the parent record are reactivated
  'NB: without stripping minutes from date, child records that the user has deliberately deleted before the parent was deleted will be reactivated.
  Dim originalDeletedDate = myBaseClass.DeletedDate.AddMinutes(-1)

  'Reactivate the record now.
  myBaseClass.DeletedDate = Constants.EmptyDateValue
  ' Setting DeletedDate to the empty value also clears RecordIsDeleted through the property setter
  ' before the save. ReActivateChildRecords gets a date one minute before the stored DeletedDate:
  ' a deletion at 10:30:15 gives 10:29:15.
  opResult = myBaseClass.SaveRecord()
  If opResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New System.ApplicationException(opResult.ErrorMessage)
  'Reactivate child records
  ReActivateChildRecords(value, originalDeletedDate)

 End Sub

 ''' <summary>
 ''' Empty, so no child records are reactivated for this record type.
 ''' </summary>
 Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
 End Sub

#End Region

#Region "Fetch Functions"

 '****************************************
 'Fetch Single Records as IQueryable Objects
 '****************************************
 Public Function DespatchAllocatePacks() As IQueryable(Of DespatchAllocatePack)
   ' Passes a new FilterArguments, so the constructor's deleted-date condition applies;
   ' ListAsDespatchAllocatePacks() passes Nothing instead.
   Return DespatchAllocatePacks(New FilterArguments)
 End Function
  'Internally accessible function
  Private Function DespatchAllocatePacks(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of DespatchAllocatePack)
   Dim listOfDespatchAllocatePacks As New List(Of DespatchAllocatePack)
   Dim sSql = "SELECT  DespatchAllocatePackId, DespatchID, PackID, PalletId, ProductId, DespatchedOrderLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
               " FROM [dbo].[DespatchAllocatePack]"
   Dim ordBy As String = String.Empty
   Dim dTable As System.Data.DataTable

   ' Data.CreateCommand is given the SELECT and the filter. ordBy is empty, so no ORDER BY is
   ' requested and the row order is not fixed.
   Using myDbCommand As Global.System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, ordBy)
     dTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
   End Using

   For Each row As System.Data.DataRow In dTable.Rows
    ' Each row becomes its own instance that shares this object's system arguments and
    ' transaction.
    Dim myObject As New DespatchAllocatePack(mSysArgs, mDbTransaction)
    myObject.OpenRecordByDataRow(row)
    listOfDespatchAllocatePacks.Add(myObject)
   Next

   ' The rows are already loaded, so the IQueryable is an in-memory query over the array. Any
   ' further LINQ operators run against these objects, not against the database.
   Dim myArray() As DespatchAllocatePack = listOfDespatchAllocatePacks.ToArray()
   Return myArray.AsQueryable()
 End Function

 '********************************************
 '* Fetch Objects as DataSets / DataTables   *
 '********************************************
 Public Overrides Function ListAsDataTable() As System.Data.DataTable
  Return ListAsDataTable(New FilterArguments)
 End Function

 ''' <summary>
 ''' Populate a DataSet
 ''' </summary>
 Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
   Select Case mSysArgs.ClientType
     Case ISystemArguments.ClientTypeIndex.RadServerWinForms, ISystemArguments.ClientTypeIndex.RadServerWcfClient
       ' Remote clients get the list from DalvaVanProvider with the same filter. The SQL below is
       ' only used locally.
       Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

     Case Else
       'Get Detail Information
       Dim sSql_1 As String
       Dim sSql_2 As String
       Dim sSql_3 As String
       Dim sWhere As String

       ' Only an empty OptionalStringArgument is supported. In VB a Nothing string also equals "",
       ' so an unset argument takes this branch; any other value throws SystemException.
       Select Case filterArgs.OptionalStringArgument
         Case ""
           sSql_1 = LIST_SQL
           sSql_2 = LIST_SQL_ORDER_BY
           sSql_3 = String.Empty

         Case Else
           Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
       End Select

       ' The inherited CreateWhereFromArrayList produces the WHERE text from the filter's
       ' conditions.
       sWhere = CreateWhereFromArrayList(filterArgs)

       Using myDbCommand As Global.System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql_1, sWhere, sSql_2, sSql_3)
         Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
       End Using
   End Select
 End Function

 ''' <summary>
 ''' Populate a DataTable for use with a CboBox
 ''' </summary>
 Public Overrides Function FetchListForComboControl() As System.Data.DataTable
  Return FetchListForComboControl(New FilterArguments)
 End Function

 Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

   'Get Detail Information
   Dim sSql As String
   Dim sSql_1 As String
   Dim sSql_2 As String
   Dim sWhere As String

  'In this comboBox info, the ordering is by the default field in most cases.
  Select Case filterArgs.OptionalStringArgument
   Case ""
    sSql_1 = "" 'Group By. This should only be included if alias are used in the sql_2 clause
    sSql_2 = "" 'Order By
    ' The LEFT OUTER JOIN keeps link rows whose DespatchID has no Despatch row; their display text
    ' comes back null. The key is aliased [ID] and the text [Despatch].
    sSql = "SELECT  [dbo].[DespatchAllocatePack].DespatchAllocatePackId As [ID]" & ", [dbo].[Despatch].DespatchRef AS [Despatch]" & " FROM [dbo].[DespatchAllocatePack] " & _
                       " LEFT OUTER JOIN [dbo].[Despatch]" & _
     " ON [dbo].[DespatchAllocatePack].DespatchID = [dbo].[Despatch].DespatchID"


    ' Replaces the empty ORDER BY set above, so items sort by despatch reference.
    sSql_2 = " ORDER BY dbo.Despatch.DespatchRef ASC"

   Case Else
    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
  End Select

  sWhere = CreateWhereFromArrayList(filterArgs)

  ' sSql_2 (the ORDER BY) and sSql_1 (the empty GROUP BY) are passed to the inherited overload in
  ' that order. This method has no remote-client branch, so the SQL is always built here.
  Return FetchListForComboControl(filterArgs, sSql, sWhere, sSql_2, sSql_1)
End Function

Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
 'Return True if Unique fields in row are Unique in table.
 Dim uniqueFieldNames(-1) As String
 ' Starts from an empty array, so the set of columns tested comes entirely from
 ' GetMappedFieldNames. Data.IsRecordUniqueInDataTable then checks the row against datTable on
 ' those columns.
 uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
 Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
 End Function

  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
  Dim orderBySql As String = String.Empty
  Return FetchList(filterArgs, orderBySql)
 End Function

 Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
   'This can not be llist box compatible. It can only be used by a grid otherwise=one record will be created for every link.

   If filterArgs Is Nothing Then filterArgs = New FilterArguments

   'Get Detail Information
   Dim sSql_1 As String
   Dim sSql_2 As String

   ' A missing filter is replaced above with a new FilterArguments, which carries the default
   ' deleted-date condition.
   Select Case filterArgs.OptionalStringArgument
     Case ""
    ' The INNER JOINs drop any link row whose key has no match in one of the five tables, so a row
    ' still holding a -1 default key appears only if a related row with that key exists. Each key
    ' comes back beside a readable text column.
    sSql_1 = "SELECT [dbo].[DespatchAllocatePack].DespatchAllocatePackId AS [ID]" & ", [dbo].[Despatch].DespatchID, [dbo].[Despatch].DespatchRef AS [Despatch]" & _
      ", [dbo].[Pack].PackID, [dbo].[Pack].PackNumber AS [Pack]" & _
      ", [dbo].[Pallet].PalletId, [dbo].[Pallet].PalletNumber AS [Pallet]" & _
      ", [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product]" & _
      ", [dbo].[OrderLine].OrderLineID, [dbo].[OrderLine].LineNumber AS [Despatched Order Line]" & _
      ", [dbo].[DespatchAllocatePack].DeletedDate AS [Deleted Date]" & _
      ", [dbo].[DespatchAllocatePack].ConcurTimeStamp AS [Concur Time Stamp]" & _
      " FROM [dbo].[DespatchAllocatePack] " & _
       " INNER JOIN dbo.[Despatch] ON [dbo].[DespatchAllocatePack].[DespatchID] = dbo.[Despatch].[DespatchID]" & _
       " INNER JOIN dbo.[Pack] ON [dbo].[DespatchAllocatePack].[PackID] = dbo.[Pack].[PackID]" & _
       " INNER JOIN dbo.[Pallet] ON [dbo].[DespatchAllocatePack].[PalletId] = dbo.[Pallet].[PalletId]" & _
       " INNER JOIN dbo.[Product] ON [dbo].[DespatchAllocatePack].[ProductId] = dbo.[Product].[ProductId]" & _
       " INNER JOIN dbo.[OrderLine] ON [dbo].[DespatchAllocatePack].[DespatchedOrderLineId] = dbo.[OrderLine].[OrderLineID]"

    sSql_2 = ""

   Case Else
    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
   End Select

   Dim sWhere = CreateWhereFromArrayList(filterArgs)

   ' The caller's orderBySql supplies the ORDER BY; sSql_2 is empty.
   Return FetchList(filterArgs, sSql_1, sWhere, orderBySql, sSql_2)
 End Function

 ''' <summary>
 ''' Use when calling a custom RadFetch routine defined in the Mapper class.
 ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
     Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadServerWinForms, ISystemArguments.ClientTypeIndex.RadServerWcfClient
       Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else
       ' No fetch names are defined locally, so on the local path every name throws
       ' SystemException.
       Select Case fetchName
        Case Else
         Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
       End Select
     End Select
    End Function

  ''' <summary>
  ''' Use when calling a custom RadFetch routine defined in the Mapper class.
  ''' </summary>
 Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

  Select Case mSysArgs.ClientType
   Case ISystemArguments.ClientTypeIndex.RadServerWinForms, ISystemArguments.ClientTypeIndex.RadServerWcfClient
    Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

   Case Else
    ' Every method name falls to Case Else locally: errmsg is set and False is returned, with no
    ' exception.
    Select Case methodName
     Case Else
      errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
      Return False
    End Select
  End Select
 End Function

   Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
       Select Case mSysArgs.ClientType
           Case ISystemArguments.ClientTypeIndex.RadServerWinForms, ISystemArguments.ClientTypeIndex.RadServerWcfClient
               Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

           Case Else
               ' As above, every fetch name fails locally with errMsg set, and dsData is not read.
               Select Case fetchName
                   Case Else
                       errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                       Return False
               End Select
       End Select
   End Function


#End Region

#Region "Fetch Functions Using Arguments or Business Objects by ParentID, ForeignKey, DetailRef, and DeletedDate, Id, ConcurTimeStamp"

 '****************************************
 'Fetch Many Records as List of Objects
 '****************************************
 Public Function ListAsDespatchAllocatePacks() As System.Collections.Generic.List(Of DespatchAllocatePack)
   ' Passes Nothing as the filter, unlike DespatchAllocatePacks(), which passes a new
   ' FilterArguments carrying its deleted-date condition.
   Return ListAsDespatchAllocatePacks(Nothing)
 End Function
  'Internally accessible function
  Private Function ListAsDespatchAllocatePacks(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of DespatchAllocatePack)
   ' Same query and row-to-object loop as DespatchAllocatePacks, but the objects come back as a
   ' List rather than a queryable array.
   Dim listOfDespatchAllocatePacks As New List(Of DespatchAllocatePack)
   Dim sSql = "SELECT  DespatchAllocatePackId, DespatchID, PackID, PalletId, ProductId, DespatchedOrderLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
               " FROM [dbo].[DespatchAllocatePack]"
   Dim ordBy As String = String.Empty
   Dim dTable As System.Data.DataTable

   Using myDbCommand As Global.System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, ordBy)
     dTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
   End Using

   For Each row As System.Data.DataRow In dTable.Rows
    Dim myObject As New DespatchAllocatePack(mSysArgs, mDbTransaction)
    myObject.OpenRecordByDataRow(row)
    listOfDespatchAllocatePacks.Add(myObject)
   Next

   Return listOfDespatchAllocatePacks
 End Function

 '****************************************
 'Fetch Detail Data for a foreign key(s)
 '****************************************
 Public Function DespatchAllocatePacksByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchAllocatePack)
  Dim filterArgs As New FilterArguments
   With filterArgs
    ' The deleted-date condition is combined with the key match. A row with DespatchID 7 deleted
    ' at time T2 is returned for (7, T1) when T1 is not later than T2, and skipped when T1 is
    ' later.
    .DeletedDate(">=") = deletedDate
    .DespatchId("=") = value
   End With
   Return DespatchAllocatePacks(filterArgs)
 End Function
 ''' <summary>
 ''' DataTable form of the same filter. It goes through ListAsDataTable, so remote clients are
 ''' served by DalvaVanProvider.
 ''' </summary>
 Public Function ListAsDataTableByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
   Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .DespatchId("=") = value
   End With
   Return ListAsDataTable(filterArgs)
 End Function
 Public Function ListAsDespatchAllocatePacksByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of DespatchAllocatePack)
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .DespatchId("=") = value
   End With
   Return ListAsDespatchAllocatePacks(filterArgs)
 End Function
 ''' <summary>
 ''' Combo form of the same filter. FetchListForComboControl has no remote branch, so the SQL is
 ''' always built locally.
 ''' </summary>
 Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
   Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .DespatchId("=") = value
   End With
   Return FetchListForComboControl(filterArgs)
 End Function
 ''' <summary>
 ''' Same four-way pattern as the DespatchId helpers above, matched on PackID, with the same
 ''' deleted-date rule.
 ''' </summary>
 Public Function DespatchAllocatePacksByPackId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchAllocatePack)
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .PackId("=") = value
   End With
   Return DespatchAllocatePacks(filterArgs)
 End Function
 Public Function ListAsDataTableByPackId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
   Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .PackId("=") = value
   End With
   Return ListAsDataTable(filterArgs)
 End Function
 Public Function ListAsDespatchAllocatePacksByPackId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of DespatchAllocatePack)
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .PackId("=") = value
   End With
   Return ListAsDespatchAllocatePacks(filterArgs)
 End Function
 Public Function FetchListForComboControlByPackId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
   Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .PackId("=") = value
   End With
   Return FetchListForComboControl(filterArgs)
 End Function
 ''' <summary>
 ''' Same four-way pattern as the DespatchId helpers, matched on PalletId.
 ''' </summary>
 Public Function DespatchAllocatePacksByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchAllocatePack)
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .PalletId("=") = value
   End With
   Return DespatchAllocatePacks(filterArgs)
 End Function
 Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
   Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .PalletId("=") = value
   End With
   Return ListAsDataTable(filterArgs)
 End Function
 Public Function ListAsDespatchAllocatePacksByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of DespatchAllocatePack)
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .PalletId("=") = value
   End With
   Return ListAsDespatchAllocatePacks(filterArgs)
 End Function
 Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
   Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .PalletId("=") = value
   End With
   Return FetchListForComboControl(filterArgs)
 End Function
 ''' <summary>
 ''' Same four-way pattern as the DespatchId helpers, matched on ProductId.
 ''' </summary>
 Public Function DespatchAllocatePacksByProductId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchAllocatePack)
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductId("=") = value
   End With
   Return DespatchAllocatePacks(filterArgs)
 End Function
 Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
   Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductId("=") = value
   End With
   Return ListAsDataTable(filterArgs)
 End Function
 Public Function ListAsDespatchAllocatePacksByProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of DespatchAllocatePack)
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductId("=") = value
   End With
   Return ListAsDespatchAllocatePacks(filterArgs)
 End Function
 Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
   Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductId("=") = value
   End With
   Return FetchListForComboControl(filterArgs)
 End Function
 ''' <summary>
 ''' Same four-way pattern as the DespatchId helpers, matched on DespatchedOrderLineId.
 ''' </summary>
 Public Function DespatchAllocatePacksByDespatchedOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchAllocatePack)
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .DespatchedOrderLineId("=") = value
   End With
   Return DespatchAllocatePacks(filterArgs)
 End Function
 Public Function ListAsDataTableByDespatchedOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
   Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .DespatchedOrderLineId("=") = value
   End With
   Return ListAsDataTable(filterArgs)
 End Function
 Public Function ListAsDespatchAllocatePacksByDespatchedOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of DespatchAllocatePack)
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .DespatchedOrderLineId("=") = value
   End With
   Return ListAsDespatchAllocatePacks(filterArgs)
 End Function
 Public Function FetchListForComboControlByDespatchedOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
   Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .DespatchedOrderLineId("=") = value
   End With
   Return FetchListForComboControl(filterArgs)
 End Function
 ''' <summary>
 ''' With only the deleted-date condition, this returns every row whose DeletedDate is on or after
 ''' value, whatever its keys.
 ''' </summary>
 Public Function DespatchAllocatePacksByDeletedDate(ByVal value As Date) As IQueryable(Of DespatchAllocatePack)
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = value
   End With
   Return DespatchAllocatePacks(filterArgs)
 End Function
 Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
   Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = value
   End With
   Return ListAsDataTable(filterArgs)
 End Function
 Public Function ListAsDespatchAllocatePacksByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of DespatchAllocatePack)
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = value
   End With
   Return ListAsDespatchAllocatePacks(filterArgs)
 End Function
 Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
   Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = value
   End With
   Return FetchListForComboControl(filterArgs)
 End Function
 '****************************************
 'Record Counts for a foreign key(s)
 '****************************************
 Public Function RecordCountByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
  ' Counts through the inherited RecordCount with the same filter that the matching fetch helpers
  ' build.
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .DespatchId("=") = value
   End With
   Return RecordCount(filterArgs)
 End Function
 Public Function RecordCountByPackId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .PackId("=") = value
   End With
   Return RecordCount(filterArgs)
 End Function
 Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .PalletId("=") = value
   End With
   Return RecordCount(filterArgs)
 End Function
 Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductId("=") = value
   End With
   Return RecordCount(filterArgs)
 End Function
 Public Function RecordCountByDespatchedOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = deletedDate
    .DespatchedOrderLineId("=") = value
   End With
   Return RecordCount(filterArgs)
 End Function
 Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
  Dim filterArgs As New FilterArguments
   With filterArgs
    .DeletedDate(">=") = value
   End With
   Return RecordCount(filterArgs)
 End Function

#End Region

#Region "New's and Common Routines"

 '*****************************
 '* New's and Common Routines *
 '*****************************
 Public Sub New()
   MyBase.New()
 End Sub

   Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
       MyBase.New(sysArgs)
   End Sub

 ''' <summary>
 ''' Neither this constructor nor the one below calls AddNew, so there is no current row until
 ''' AddNew, OpenRecord or the RecordData setter provides one.
 ''' </summary>
 Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
     MyBase.New(transaction)
     'Dont call Add New below
 End Sub

 Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
   MyBase.New(sysArgs, transaction)
   'Dont call Add New below
 End Sub

 ''' <summary>
 ''' This routine gets called irrespective of which constructor is called.
 ''' </summary>
 Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
   ' The base setup runs first. The display name used in messages is then set, and UsesDeletedDate
   ' is turned on.
   MyBase.NewCommon(sysArgs, transaction)
   Me.ClassNameAsWords = ClassNameToText
   Me.UsesDeletedDate = True
  End Sub

#End Region

#Region "Dynamic SQL"

 Public Overrides Function GetOpenRecordSelect() As String
   ' Repeats the column list of FieldNames.OpenRecordSelect and the list-fetch queries, so a new
   ' column has to be added to each of them.
   Return "SELECT  DespatchAllocatePackId, DespatchID, PackID, PalletId, ProductId, DespatchedOrderLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
               " FROM [dbo].[DespatchAllocatePack]"
 End Function
#End Region

#Region "Custom Getter And Setter"

 ''' <summary>
 ''' Used by Integration. Allows records to be save in a single pass of the database without updating separate detail rows.
 ''' </summary>
 Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
   Get
     ' Returns the current row as a dictionary built by Data.DataRowToRecordData.
     Return Data.DataRowToRecordData(Me.mDataRow)
   End Get
   Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
     ' A row is created first if none exists. After the copy, OldId takes the loaded key so an
     ' update targets that row, and a key of 0 marks the record as new: a dictionary with key 12
     ' saves as an update of row 12, one with key 0 as an insert. RecordIsDeleted is then derived
     ' from DeletedDate.
     If mDataRow Is Nothing Then NewData()
     Data.RecordDataToDataRow(value, mDataRow)
     OldId = ID
     mbIsNew = CInt(mDataRow("DespatchAllocatePackId")) = 0
     RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
   End Set
 End Property

#End Region

#Region "Customer Column Processing"

 Protected Overrides Sub mDataTableInit()
   ' Defines the in-memory schema behind mDataRow. The key defaults to 0, which marks a new
   ' record. DespatchID, PalletId, ProductId and DespatchedOrderLineId default to -1, which the
   ' navigation properties turn into a blank related object, while PackID defaults to 0.
   mDataTable = New System.Data.DataTable
   With mDataTable
       Dim col As System.Data.DataColumn

       col = New System.Data.DataColumn("DespatchAllocatePackId", GetType(Integer))
       col.DefaultValue = 0
       .Columns.Add(col)

       col = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
       col.DefaultValue = -1
       .Columns.Add(col)

       col = New System.Data.DataColumn("PackID", GetType(Integer))
       col.DefaultValue = 0
       .Columns.Add(col)

       col = New System.Data.DataColumn("PalletId", GetType(Integer))
       col.DefaultValue = -1
       .Columns.Add(col)

       col = New System.Data.DataColumn("ProductId", GetType(Integer))
       col.DefaultValue = -1
       .Columns.Add(col)

       col = New System.Data.DataColumn("DespatchedOrderLineId", GetType(Integer))
       col.DefaultValue = -1
       .Columns.Add(col)

       col = New System.Data.DataColumn("DeletedDate", GetType(DateTime))
       col.DefaultValue = Constants.EmptyDateValue
       .Columns.Add(col)

       ' CreatedDateTime has no default and stays DBNull until AddNew sets it or a load fills it.
       col = New System.Data.DataColumn("CreatedDateTime", GetType(DateTime))
       .Columns.Add(col)

       ' ConcurTimeStamp starts empty; its value comes from the database on load or save.
       col = New System.Data.DataColumn("ConcurTimeStamp", GetType(Byte()))
       col.DefaultValue = Nothing
       .Columns.Add(col)
   End With
 End Sub

#End Region
   Friend Function DistinctPalletsByOrderLineId(ByVal orderlineId As Integer) As Decimal

       Dim sSql As String = "SELECT COUNT(DISTINCT PalletId) AS PalletCount" &
           " FROM DespatchAllocatePack" &
           " WHERE DespatchedOrderLineId = @OrderLineId GROUP BY DespatchedOrderLineId"

       ' mSysArgs is converted to the concrete SystemArguments type to reach its Db. An
       ' ISystemArguments of any other type fails this conversion with InvalidCastException.
       Dim myDB As SystemArguments = mSysArgs

       Try

           Dim myDbCmd As System.Data.Common.DbCommand = myDB.Db.GetSqlStringCommand(sSql)
           myDB.Db.AddInParameter(myDbCmd, "OrderLineId", System.Data.DbType.Int32, orderlineId)

           ' The command is created on the database object, and ExecuteScalar is given
           ' mDbTransaction along with it.
           DistinctPalletsByOrderLineId = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCmd, 0)
       Catch ex As Exception
           Throw ex
       End Try
   End Function
   ''' <summary>
   ''' Column-name constants for this table. ToArray lists them in the same order as the SELECT
   ''' columns and supplies GetFieldNames and InitDataRow.
   ''' </summary>
   Public Class FieldNames
       Public Const Id As String = "DespatchAllocatePackId"
       Public Const DespatchAllocatePackId As String = "DespatchAllocatePackId"
       Public Const DespatchId As String = "DespatchID"
       Public Const PackId As String = "PackID"
       Public Const PalletId As String = "PalletId"
       Public Const ProductId As String = "ProductId"
       Public Const DespatchedOrderLineId As String = "DespatchedOrderLineId"
       Public Const DeletedDate As String = "DeletedDate"
       Public Const CreatedDateTime As String = "CreatedDateTime"
       Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
       ''' <summary>
       ''' Same SELECT text as GetOpenRecordSelect returns.
       ''' </summary>
       Public Const OpenRecordSelect As String = "SELECT  DespatchAllocatePackId, DespatchID, PackID, PalletId, ProductId, DespatchedOrderLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
               " FROM [dbo].[DespatchAllocatePack]"

       Public Shared Function ToArray() As String()
           Return {FieldNames.DespatchAllocatePackId, FieldNames.DespatchId, FieldNames.PackId, FieldNames.PalletId, FieldNames.ProductId, FieldNames.DespatchedOrderLineId, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
       End Function
   End Class

#Region "Addiional arguments"
   ''' <summary>
   ''' Filter builder for this table. Each typed property stores a condition keyed by table, column
   ''' and operator through SetFilter, and its getter reads the condition back or returns the
   ''' fallback given.
   ''' </summary>
   Public Class FilterArguments
       Inherits Torvovia.Core.BaseFilterArguments

       Public Sub New()
           ' Every new filter starts with the base class's default condition on DeletedDate, so a
           ' filter used without ClearFilterParameters carries that condition into the query.
           MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
       End Sub
       ''' <summary>
       ''' Puts a list of pack IDs into a single condition on PackID; an unset value reads back as
       ''' an empty list.
       ''' </summary>
       Public Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Get
               Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, "PackID", New List(Of Integer))
           End Get
           Set(value As List(Of Integer))
               SetFilter(TABLE_NAME, "PackID", System.Data.DbType.Int32, value, arithOperator)
           End Set
       End Property
#Region "Class Table Fields"

   Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
       Get
           ' Because the fallback is Nothing, an unset Id reads as 0, which cannot be told apart
           ' from a filter on 0.
           Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchAllocatePackId", Nothing)
       End Get
       Set(ByVal value As Integer)
           SetFilter(TABLE_NAME, "DespatchAllocatePackId", System.Data.DbType.Int32, value, arithOperator)
       End Set
   End Property

   '*************************************************************************************
   '    * For nullable foreign keys, use null instead of Nothing in the next line.
   '    *************************************************************************************
   Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
       Get
           ' An unset DespatchID condition also reads as 0, for the same reason as Id.
           Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, Nothing)
       End Get
       Set(ByVal value As Integer)
           SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.Int32, value, arithOperator)
       End Set
   End Property

   '*************************************************************************************
   '    * For nullable foreign keys, use null instead of Nothing in the next line.
   '    *************************************************************************************
   Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
       Get
           Return GetFilterValue(Of Integer)(TABLE_NAME, "PackID", Nothing)
       End Get
       Set(ByVal value As Integer)
           SetFilter(TABLE_NAME, "PackID", System.Data.DbType.Int32, value, arithOperator)
       End Set
   End Property

   '*************************************************************************************
   '    * For nullable foreign keys, use null instead of Nothing in the next line.
   '    *************************************************************************************
   Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
       Get
           Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", Nothing)
       End Get
       Set(ByVal value As Integer)
           SetFilter(TABLE_NAME, "PalletId", System.Data.DbType.Int32, value, arithOperator)
       End Set
   End Property

   '*************************************************************************************
   '    * For nullable foreign keys, use null instead of Nothing in the next line.
   '    *************************************************************************************
   Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
       Get
           Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", Nothing)
       End Get
       Set(ByVal value As Integer)
           SetFilter(TABLE_NAME, "ProductId", System.Data.DbType.Int32, value, arithOperator)
       End Set
   End Property

   '*************************************************************************************
   '    * For nullable foreign keys, use null instead of Nothing in the next line.
   '    *************************************************************************************
   Public Property DespatchedOrderLineId(Optional ByVal arithOperator As String = "=") As Integer
       Get
           Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchedOrderLineId", Nothing)
       End Get
       Set(ByVal value As Integer)
           SetFilter(TABLE_NAME, "DespatchedOrderLineId", System.Data.DbType.Int32, value, arithOperator)
       End Set
   End Property

   Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
       Get
           ' An unset DeletedDate condition reads as Date.MinValue.
           Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
       End Get
       Set(ByVal value As Date)
           SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
       End Set
   End Property
   ''' <summary>
   ''' Sets a from/to range on DeletedDate through the base SetDateRange rather than a single
   ''' operator.
   ''' </summary>
   Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
       SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
   End Sub


   Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
       Get
           Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
       End Get
       Set(ByVal value As Date)
           SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
       End Set
   End Property
   Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
       SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
   End Sub


   Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
       Get
           ' Timestamp conditions are binary values; IsTimeStampCurrent pairs this with OldId to
           ' test whether the row is still current.
           Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
       End Get
       Set(ByVal value As Byte())
           SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
       End Set
   End Property

#End Region
   End Class
#End Region
End Class
