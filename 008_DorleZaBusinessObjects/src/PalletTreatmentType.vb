' Maps one row of the pallet treatment type table onto the DataRow held in mDataRow and exposes
' its columns as typed properties. The nested FieldNames class supplies the column names, and
' FilterArguments builds the conditions that the open, exists, count, list and delete methods pass
' to the shared data helpers. For ClientSide and ServerSide clients, saving, deleting, listing and
' generic operations are forwarded to DalvaVanProvider. Otherwise, SaveRecord validates the row,
' builds an INSERT or UPDATE batch and reads back the new Id and timestamp. Updates match on OldId
' and ConcurTimeStamp as set by the last open, RecordData assignment or save, so a record must be
' opened, loaded or created with AddNew before it is saved.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.Text

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Models

''' <summary>
''' Business object for one row of [dbo].[PalletTreatmentType], a code and a description. Clients
''' of type ClientSide or ServerSide hand every read and write to DalvaVanProvider. Any other
''' client type builds and runs the SQL here, against mDb and mDbTransaction.
''' </summary>
<DataContract()> Public Class PalletTreatmentType
   Inherits Torvovia.Core.BaseBusinessClass

   ''' <summary>
   ''' Name of the description column. mDataTableInit, the description filter, the combo SELECT and
   ''' ValidateRecord's description error all use this constant, so it must keep the same text as
   ''' FieldNames.PalletTreatmentTypeDescription.
   ''' </summary>
   Public Const DISPLAY_FIELDNAME As String = "PalletTreatmentTypeDescription"
   ''' <summary>
   ''' Copied into ClassNameAsWords by NewCommon; DeleteRecord embeds that caption in its "unable to
   ''' delete" message.
   ''' </summary>
   Public Const ClassNameToText As String = "Pallet Treatment Type"

#Region "Class Instance Members"
   Public SkipDbUniquesness As Boolean

#End Region

#Region "Constants"
   ''' <summary>
   ''' Keys every RadPropertyKey attribute and every FilterArguments condition, and qualifies the
   ''' columns in the combo and FetchList SELECTs. The hand-written INSERT, UPDATE and SELECT
   ''' strings repeat the same table name literally.
   ''' </summary>
   Public Const TABLE_NAME As String = "[dbo].[PalletTreatmentType]"
   ''' <summary>
   ''' Added against the ConcurTimeStamp field by ValidateRecordUsingDatabase when
   ''' IsTimeStampCurrent reports that the stored timestamp no longer matches the one this instance
   ''' holds.
   ''' </summary>
   Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
   ''' <summary>
   ''' The spaced aliases become the column headers of the table returned by the local branch of
   ''' ListAsDataTable. The WHERE built from the filter and LIST_SQL_ORDER_BY are joined onto it by
   ''' CreateCommand.
   ''' </summary>
   Private Const LIST_SQL As String = "SELECT PalletTreatmentTypeId, PalletTreatmentTypeCode As [Pallet Treatment Type Code], PalletTreatmentTypeDescription As [Pallet Treatment Type Description] " &
      "FROM [dbo].[PalletTreatmentType]"
   Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletTreatmentTypeDescription"
#End Region

#Region "Enumeration and Constant Definitions"
#End Region

#Region "Public Functions and Methods - Overridables plus Generic Methods"

   ''' <summary>
   ''' Lets base-class code that knows only the interface obtain a filter of this type, which
   ''' already carries the default deleted-date parameter added in its constructor.
   ''' </summary>
   Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
      Return New PalletTreatmentType.FilterArguments()
   End Function

   ''' <summary>
   ''' Maps by member name only, so ID resolves to PalletTreatmentTypeId. Any property not listed,
   ''' for example UniqueDescription, throws NotSupportedException rather than letting a filter
   ''' expression name a column the table lacks.
   ''' </summary>
   Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
      Select Case m.Name
         Case "ID" : Return "PalletTreatmentTypeId"
         Case "PalletTreatmentTypeCode" : Return "PalletTreatmentTypeCode"
         Case "PalletTreatmentTypeDescription" : Return "PalletTreatmentTypeDescription"
         Case "DeletedDate" : Return "DeletedDate"
         Case "CreatedDateTime" : Return "CreatedDateTime"
         Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
         Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
      End Select
   End Function

#End Region

#Region "Interfaces: IDataObject"
   Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
      Get
         Return False
      End Get
   End Property
#End Region


#Region "Interfaces: IFindableRecord"

   ''' <summary>
   ''' Returns the code, so bound lists and debugger views show the same text as UniqueDescription.
   ''' </summary>
   Public Overrides Function ToString() As String
      Return UniqueDescription
   End Function

   ''' <summary>
   ''' The builder is created empty on every call, so the separator branch does not run and the
   ''' result is the code alone; a record with code "A1" yields "A1".
   ''' </summary>
   Public Overrides ReadOnly Property UniqueDescription() As String
      Get
         Dim s As New StringBuilder
         If s.Length > 0 Then
            s.Append(", ")
         End If
         s.Append(PalletTreatmentTypeCode)
         Return s.ToString()
      End Get
   End Property

   ''' <summary>
   ''' Searches by this member go to the code column, the same column ValidateRecordUsingDatabase
   ''' keeps unique among other rows.
   ''' </summary>
   Public Overrides ReadOnly Property FindMember() As String
      Get
         Return "PalletTreatmentTypeCode"
      End Get
   End Property

   Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
      Get
         Return "PalletTreatmentTypeId"
      End Get
   End Property

   ''' <summary>
   ''' Value and primary key are both the Id column, so a combo bound through this object returns
   ''' the Id as its selected value.
   ''' </summary>
   Public Overrides ReadOnly Property ValueMember() As String
      Get
         Return "PalletTreatmentTypeId"
      End Get
   End Property

   Public Overrides ReadOnly Property DisplayMember() As String
      Get
         Return DISPLAY_FIELDNAME
      End Get
   End Property

#End Region

#Region "Interfaces: IDisplaySingleRecord"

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

#End Region

#Region "Field Definitions"

   ''' <summary>
   ''' A DBNull Id reads as 0, the value that the column default, Clone and RecordData treat as "not
   ''' yet saved". Writing Nothing or DBNull stores DBNull rather than 0.
   ''' </summary>
   Public Overrides Property ID() As Object
      Get
         If (IsDBNull(mDataRow(FieldNames.Id))) Then
            Return 0
         Else
            Return mDataRow(FieldNames.Id)
         End If
      End Get
      Set(ByVal value As Object)
         If value Is Nothing OrElse IsDBNull(value) Then
            mDataRow(FieldNames.Id) = System.DBNull.Value
         Else
            mDataRow(FieldNames.Id) = value
         End If
      End Set
   End Property

   ''' <summary>
   ''' The setter trims, and the VB Trim function turns Nothing into an empty string. So "  " or
   ''' Nothing becomes "", which ValidateRecord then reports as a missing code.
   ''' </summary>
   <DisplayName("Code")>
   <RadPropertyKey(TABLE_NAME, FieldNames.PalletTreatmentTypeCode),
    StringLength(50),
    Required(ErrorMessage:="Code is required")> Public Property PalletTreatmentTypeCode As String
      Get
         Return CType(mDataRow(FieldNames.PalletTreatmentTypeCode), String)
      End Get
      Set(ByVal value As String)
         mDataRow(FieldNames.PalletTreatmentTypeCode) = Trim(value)
      End Set
   End Property

   ''' <summary>
   ''' ValidateRecord checks only that the trimmed value is non-empty; the 50-character limit exists
   ''' here only as an annotation for validators that read attributes.
   ''' </summary>
   <DisplayName("Description")>
   <RadPropertyKey(TABLE_NAME, FieldNames.PalletTreatmentTypeDescription),
    StringLength(50),
    Required(ErrorMessage:="Description is required")> Public Property PalletTreatmentTypeDescription As String
      Get
         Return CType(mDataRow(FieldNames.PalletTreatmentTypeDescription), String)
      End Get
      Set(ByVal value As String)
         mDataRow(FieldNames.PalletTreatmentTypeDescription) = Trim(value)
      End Set
   End Property

   ''' <summary>
   ''' A Date compared with Nothing means Date.MinValue, and that value is stored as EmptyDateValue.
   ''' RecordIsDeleted follows whatever is stored: any other date marks the record deleted, and
   ''' EmptyDateValue reactivates it, which is how ReActivateRecord clears the flag.
   ''' </summary>
   <DisplayName("Deleted Date")>
   <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate As Date
      Get
         Return CType(mDataRow(FieldNames.DeletedDate), Date)
      End Get
      Set(ByVal value As Date)
         If (value = Nothing) Then
            value = Torvovia.Interfaces.Constants.EmptyDateValue
         End If
         Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
         mDataRow(FieldNames.DeletedDate) = value
      End Set
   End Property

   ''' <summary>
   ''' Read-only. AddNew stamps it with the local clock, but CreateInsertDbCommand does not send
   ''' this column, so the stamp stays only in memory. A DBNull value reads as Nothing, that is,
   ''' Date.MinValue.
   ''' </summary>
   <DisplayName("Created Date Time")>
   <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime As Date
      Get
         If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
            Return Nothing
         End If
         Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
      End Get
   End Property

   <System.ComponentModel.DisplayName("Concur Time Stamp")>
   <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
    UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp As Byte()
      Get
         If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
            Return Nothing
         End If
         Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
      End Get
      Set(value As Byte())
         mDataRow(FieldNames.ConcurTimeStamp) = value
      End Set
   End Property

#End Region

#Region "Public Functions and Methods - Overridables plus Generic Methods"

   ''' <summary>
   ''' Replaces mDataRow with a fresh row, so any values set before AddNew are lost and properties
   ''' must be assigned after it. mbIsNew then steers SaveRecordDbCommandCreate to the INSERT, and
   ''' the row starts with the current time and a not-deleted DeletedDate.
   ''' </summary>
   Public Overrides Sub AddNew()
      MyBase.mbIsNew = True
      MyBase.OldId = 0 'having it set at zero ensures the passed in the stored proc will be blank
      Me.RecordIsDeleted = False
      MyBase.mDataRow = CreateDataRow()
      mDataRow(FieldNames.CreatedDateTime) = Date.Now
      mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
   End Sub

   ''' <summary>
   ''' Keeps every column of the current row but zeroes the Id and OldId, so the next SaveRecord
   ''' inserts a copy. That insert returns a new timestamp, which replaces the copied one;
   ''' CreatedDateTime is carried over unchanged.
   ''' </summary>
   Public Overrides Sub Clone()
      MyBase.mbIsNew = True
      MyBase.OldId = 0 'having it set at zero ensures the passed in the stored proc will be blank
      mDataRow(FieldNames.Id) = 0 'flag as a new record
   End Sub

   Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
      Return MyBase.RecordExists(filterArgs)
   End Function

   ''' <summary>
   ''' DBNull answers False without a query. Any other value goes through CType to Integer, so a
   ''' non-numeric string throws InvalidCastException instead of returning False.
   ''' </summary>
   Public Overrides Function RecordExists(ByVal value As Object) As Boolean
      If IsDBNull(value) Then
         Return (False)
      End If

      Dim filterArgs As New PalletTreatmentType.FilterArguments()
      With filterArgs
         .ClearFilterParameters()
         .Id("=") = CType(value, Integer)
      End With
      Return Me.RecordExists(filterArgs)
   End Function

   ''' <summary>
   ''' Builds a throwaway instance only to get a row carrying this type's column defaults (0, empty
   ''' strings, EmptyDateValue). That row is handed to the base overload as the template for the
   ''' names in FieldNames.ToArray.
   ''' </summary>
   Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
      Dim emptyDataRow As System.Data.DataRow = New PalletTreatmentType(mSysArgs, mDbTransaction).mDataTable.NewRow
      InitDataRow(dataRow, emptyDataRow, FieldNames.ToArray)
   End Sub

   Public Function GetIdByCode(ByVal value As String) As Integer
      Return MyBase.GetIdByCode(Of Integer)(value)
   End Function

   Public Overrides Function GetFieldNames() As String()
      Return (FieldNames.ToArray)
   End Function

   ''' <summary>
   ''' CInt turns Nothing into 0, so Nothing also gets the NoDataFound result without a query. Other
   ''' values become a single Id equality condition on a cleared filter.
   ''' </summary>
   Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
      If CInt(value) = 0 Then
         Return New MethodResult(IMethodResult.MethodResultStatus.NoDataFound, "Unable to open record where Id has not been specified.")
      End If

      Dim filterArgs As New PalletTreatmentType.FilterArguments()
      With filterArgs
         .ClearFilterParameters()
         .Id("=") = CType(value, Integer)
      End With
      Return Me.OpenRecordByFilterArguments(filterArgs)
   End Function

   Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
      Return MyBase.OpenRecordByFilterArguments(filterArgs)
   End Function

   ''' <summary>
   ''' The argument is used as given and not trimmed, whereas codes written through the property are
   ''' always stored trimmed.
   ''' </summary>
   Public Function OpenRecordByPalletTreatmentTypeCode(ByVal palletTreatmentTypeCode As String) As Torvovia.Interfaces.IMethodResult
      Dim filterArgs As New PalletTreatmentType.FilterArguments()
      With filterArgs
         .ClearFilterParameters()
         .PalletTreatmentTypeCode("=") = palletTreatmentTypeCode
      End With
      Return Me.OpenRecordByFilterArguments(filterArgs)
   End Function

   Public Function RecordExistsForPalletTreatmentTypeCode(ByVal palletTreatmentTypeCode As String) As Boolean
      Dim filterArgs As New PalletTreatmentType.FilterArguments()
      With filterArgs
         .ClearFilterParameters()
         .PalletTreatmentTypeCode("=") = palletTreatmentTypeCode
      End With
      Return Me.RecordExists(filterArgs)
   End Function

   Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
      Return MyBase.SaveRecord()
   End Function

   ''' <summary>
   ''' rAction is fixed from mbIsNew before anything runs, so a first save audits and broadcasts
   ''' RecordCreated even though mbIsNew is cleared at the end. In the provider branch only the
   ''' provider's pass or fail and its error text come back, and mDataRow, OldId and mbIsNew are
   ''' left as they were.
   ''' </summary>
   Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
      Dim objMethodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult()
      Dim rAction As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.RecordCreated, IObjectEvents.zalbeRexAction.RecordUpdated)

      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.ClientSide, ISystemArguments.ClientTypeIndex.ServerSide
            Dim providerResult As New MethodResult
            With providerResult
               If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                  If broadCastEvents Then
                     Me.Broadcast(rAction, ID)
                  End If
                  .Result = IMethodResult.MethodResultStatus.Success
               Else
                  .Result = IMethodResult.MethodResultStatus.Failed
               End If
               Return (providerResult)
            End With

         Case Else
            Me.ReOpenRequired = False ' on save failure, may be previous invalid data, so set true to re-open unchanged value in previous logic

            ' Field checks run first and the database checks append to the same list, so the
            ' caller receives every problem at once. When the list has any entry, nothing is
            ' written and ReOpenRequired stays False.
            Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
            ValidateRecordUsingDatabase(errors)   ' note this method is virtual, descendants may extend. base method should always be called to ensure inherited logic executed
            If errors.Count > 0 Then
               Return New MethodResult(errors)
            End If

            If Me.HasChanges = False Then   ' hasChanges method is virtual, descendants may extend. base method should always be called to ensure inherited logic executed
               Return New MethodResult(IMethodResult.MethodResultStatus.Success)  'note no changes is not an error ... 
            End If

            Try
               'Create a database command and add in the parameters
               'The parameters, which represent columns in the database need to be vetted before being added
               Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
               ' On an update this happens when no row has both OldId and the timestamp that was
               ' sent, for example after another user saved the same record. ReOpenRequired then
               ' tells the caller to reload before trying again.
               If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then ' ExecuteNonQuery will return 0 when no action
                  Me.ReOpenRequired = True
                  Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsAffected)
               End If
               If mbIsNew Then
                  ' Only an insert reads ReturnId, which the batch fills from SCOPE_IDENTITY(), so
                  ' a new record learns its Id here.
                  mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
               End If
               ' The column name is a non-empty constant, so the test passes. The value read back
               ' is the timestamp produced by this write, and the next update must send it to
               ' match.
               If (FieldNames.ConcurTimeStamp.Length > 0) Then
                  mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
               End If
               ' The audit runs while the row still holds its pending changes, before
               ' AcceptChanges resets them.
               Me.SaveRecordAudit(rAction)

               mDataRow.AcceptChanges() 'important piece of magic here if accept changes is not raised then the row will still be flagged as an update - so no good for saving again - nasty bug
               If broadCastEvents Then
                  Me.Broadcast(rAction, ID)
               End If
               ' OldId and mbIsNew change only after every step above has succeeded. If anything
               ' throws, they keep their previous values and the same save can be run again as an
               ' insert or update.
               MyBase.OldId = Me.ID
               mbIsNew = False
               objMethodResult.Result = IMethodResult.MethodResultStatus.Success
            Catch ex As Exception
               objMethodResult = New MethodResult("Error Saving Pallet Treatment Type", ex)
            End Try
            Return (objMethodResult)

      End Select
   End Function

   ''' <summary>
   ''' In the provider branch the lists are passed through unchanged. In the local branch each loop
   ''' stops at the first step whose result is not Success and returns that result; Success comes
   ''' back only when every create and delete succeeded. parentObjectTypeName and the converted
   ''' parent Id take no part in the local work.
   ''' </summary>
   Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject,
                                                 ByVal parentObjectTypeName As String,
                                                 ByVal parentId As Object, ByVal checkedValues() As Object,
                                                 ByVal unCheckedValues() As Object,
                                                 ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.ClientSide, ISystemArguments.ClientTypeIndex.ServerSide
            Dim providerResult As New MethodResult
            With providerResult
               If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                  .Result = IMethodResult.MethodResultStatus.Success
               Else
                  .Result = IMethodResult.MethodResultStatus.Failed
               End If
               Return (providerResult)
            End With
         Case Else
            Dim objResult As IMethodResult
            Dim intparentId As Integer = CInt(parentId)
            Dim objectFilter As New PalletTreatmentType.FilterArguments
            With objectFilter
               ' For each checked value the filter is cleared and tested. When RecordExists
               ' reports no match, a new row is created with AddNew and saved without
               ' broadcasting, and that save's result decides whether the loop continues.
               For i As Integer = 0 To checkedValues.Length - 1
                  Dim checkedId As Integer = CInt(checkedValues(i))
                  .ClearFilterParameters()
                  If Not RecordExists(objectFilter) Then
                     AddNew()
                     objResult = SaveRecord(False)
                     If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return objResult
                     End If
                  End If
               Next
               ' Each unchecked value becomes an Id equality filter. Only Ids that currently exist
               ' are deleted, so an unknown Id is skipped and does not fail the call.
               For i As Integer = 0 To unCheckedValues.Length - 1
                  Dim unCheckedId As Integer = CInt(unCheckedValues(i))
                  .ClearFilterParameters()
                  .Id("=") = unCheckedId
                  If RecordExists(objectFilter) Then
                     ' EnforceDelete is set on this instance and is not reset afterwards, so later
                     ' deletes through the same object also run with it set.
                     Me.EnforceDelete = True
                     objResult = DeleteRecordsByFilterArguments(objectFilter, False, True)
                     If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return objResult
                     End If
                  End If
               Next
            End With


            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
      End Select
   End Function

   Public Overrides ReadOnly Property HasChanges() As Boolean
      Get
         Return MyBase.HasChanges
      End Get
   End Property

   ''' <summary>
   ''' The SQL is chosen from mbIsNew, while the timestamp parameter direction follows bIsInsert.
   ''' SaveRecord passes mbIsNew for both, so the statement and parameter directions agree.
   ''' </summary>
   Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
      Dim myDbCommand As DbCommand
      If mbIsNew Then
         myDbCommand = Me.CreateInsertDbCommand(myDb)
      Else
         myDbCommand = Me.CreateUpdateDbCommand(myDb)
      End If
      Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
      Return myDbCommand
   End Function

   Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
      Dim sql As New StringBuilder

      sql.Append("INSERT INTO [dbo].[PalletTreatmentType](")
      sql.Append(FieldNames.PalletTreatmentTypeCode)
      sql.Append(", " & FieldNames.PalletTreatmentTypeDescription)
      sql.Append(", " & FieldNames.DeletedDate)
      sql.Append(") VALUES(")
      sql.Append(" @" & FieldNames.PalletTreatmentTypeCode)
      sql.Append(", @" & FieldNames.PalletTreatmentTypeDescription)
      sql.Append(", @" & FieldNames.DeletedDate)
      sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" & FieldNames.ConcurTimeStamp &
                 " = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[PalletTreatmentType] WHERE " & FieldNames.Id & "= SCOPE_IDENTITY()")
      Return myDb.GetSqlStringCommand(sql.ToString)
   End Function

   Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
      Dim sql As New StringBuilder

      sql.Append("UPDATE [dbo].[PalletTreatmentType] SET ")
      sql.Append(SaveRecordUpdateSQLGet())
      sql.Append(" WHERE " & FieldNames.Id & " = @WhereId " &
                 "AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
      sql.Append("; SELECT @ReturnId=@WhereId, @" & FieldNames.ConcurTimeStamp &
                 " = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[PalletTreatmentType] WHERE " & FieldNames.Id & "=@WhereId")

      Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
      myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
      Return myDbCommand
   End Function

   ''' <summary>
   ''' Parameter names equal the column names, so they match the @-names written into both SQL
   ''' strings. ReturnId is added for inserts and updates alike, because both batches assign it.
   ''' </summary>
   Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

      myDb.AddInParameter(myDbCommand, FieldNames.PalletTreatmentTypeCode, DbType.String, PalletTreatmentTypeCode)
      myDb.AddInParameter(myDbCommand, FieldNames.PalletTreatmentTypeDescription, DbType.String, PalletTreatmentTypeDescription)
      myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

      ' The direct cast requires mDb to produce SqlCommand objects; a command from another
      ' provider makes CType throw InvalidCastException. For an insert the timestamp parameter
      ' only returns a value, while for an update it carries the held timestamp in and the new one
      ' out.
      With CType(myDbCommand, SqlCommand)
         Dim myConcurTimeStampParameterName As SqlParameter = .Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
         If (bIsInsert) Then
            myConcurTimeStampParameterName.Direction = ParameterDirection.Output
         Else
            myConcurTimeStampParameterName.Direction = ParameterDirection.InputOutput
            myConcurTimeStampParameterName.Value = ConcurTimeStamp
         End If
      End With

      myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
   End Sub

   ''' <summary>
   ''' Because the setters trim, a whitespace-only code or description counts as missing. The
   ''' description error is keyed by DISPLAY_FIELDNAME, which holds the description column name.
   ''' </summary>
   Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
      Dim errors As New List(Of IValidateRecordResult)

      If PalletTreatmentTypeCode = Nothing OrElse PalletTreatmentTypeCode.Length = 0 Then
         errors.Add(New ValidateRecordResult("PalletTreatmentTypeCode", "Code must be specified."))
      End If

      If PalletTreatmentTypeDescription = Nothing OrElse PalletTreatmentTypeDescription.Length = 0 Then
         errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
      End If

      Return (errors)
   End Function

   ''' <summary>
   ''' Counts other rows with the same code whose Id differs from this one. A new record has ID 0,
   ''' so every existing row with that code counts. Example: saving Id 7 with code "A1" while Id 3
   ''' already holds "A1" gives a count of 1, and the duplicate error is added. The timestamp check
   ''' then adds its own error.
   ''' </summary>
   Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
      Dim filterArgs = New PalletTreatmentType.FilterArguments
      With filterArgs
         .ClearFilterParameters()
         .PalletTreatmentTypeCode("=") = PalletTreatmentTypeCode
         .Id("<>") = CInt(ID)
         If (RecordCount(filterArgs) > 0) Then
            errors.Add(New ValidateRecordResult("PalletTreatmentTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
         End If
      End With

      If (Not IsTimeStampCurrent()) Then
         errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
      End If
   End Sub

   ''' <summary>
   ''' Filters on OldId plus the held timestamp and lets the base overload decide from that filter.
   ''' The length guard skips the check only if the timestamp column name were empty.
   ''' </summary>
   Public Overrides Function IsTimeStampCurrent() As Boolean
      If FieldNames.ConcurTimeStamp.Length = 0 Then
         Return True
      End If

      Dim filterArgs As New PalletTreatmentType.FilterArguments
      With filterArgs
         .ClearFilterParameters()
         .Id("=") = CInt(OldId)
         .ConcurTimeStamp("=") = ConcurTimeStamp
      End With
      Return IsTimeStampCurrent(filterArgs)
   End Function

   ''' <summary>
   ''' value.Equals(0) matches only a boxed Integer 0. A Long 0 or the string "0" passes this test,
   ''' and OpenRecord then rejects it, because CInt gives 0 and the result is NoDataFound.
   ''' </summary>
   Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
      If value.Equals(0) Then
         Return (New MethodResult(IMethodResult.MethodResultStatus.NoDataFound, "Unable to delete " & ClassNameAsWords & " & record where PalletTreatmentTypeId has not been specified."))
      End If

      Dim result As IMethodResult
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.ClientSide, ISystemArguments.ClientTypeIndex.ServerSide
            result = New MethodResult
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
               If broadCastEvents Then
                  Me.Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
               End If
               result.Result = IMethodResult.MethodResultStatus.Success
            Else
               result.Result = IMethodResult.MethodResultStatus.Failed
            End If
            Return (result)

         Case Else
            Try
               result = OpenRecord(value)

               ' If the opened row's DeletedDate is before the server date, the record counts as
               ' already deleted and the call succeeds without writing, unless EnforceDelete is
               ' set. This test reads DeletedDate before the open result is checked.
               If result.Result = IMethodResult.MethodResultStatus.Success AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And EnforceDelete = False Then
                  Return New MethodResult(IMethodResult.MethodResultStatus.Success)   '    already marked as deleted
               End If
               If result.Result <> IMethodResult.MethodResultStatus.Success Then        ' test this afterwards as it may throw an error if already marked as deleted
                  Return (result)
               End If

               ' DeleteRecordOK is called with ignoreWarnings True whatever the caller passed, and
               ' DeleteChildren always returns Success for this type. Locally, only a non-success
               ' result from either call would stop the delete at this point.
               result = DeleteRecordOK(value, True)
               If result.Result <> IMethodResult.MethodResultStatus.Success Then
                  Return (result)
               End If
               result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
               If result.Result <> IMethodResult.MethodResultStatus.Success Then
                  Return (result)
               End If

               Dim filterArgs As New PalletTreatmentType.FilterArguments()
               With filterArgs
                  .ClearFilterParameters()
                  .Id("=") = CType(value, Integer)
               End With

               ' The delete command comes from the base class and receives only the Id filter. Its
               ' affected-row count is not examined.
               Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                  Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
               End Using
               ' This instance still holds the row that OpenRecord loaded, so the flag, the audit
               ' and the broadcast all refer to the deleted record.
               Me.RecordIsDeleted = True

               DeleteRecordAudit()
               If broadCastEvents Then
                  Me.Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
               End If
               Return (New MethodResult(IMethodResult.MethodResultStatus.Success))   'not a programme error if record is not found
            Catch ex As Exception
               ' A SqlException with this Number is reported through the foreign key message
               ' helper, so the user sees which reference blocks the delete.
               If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                  Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
               Else
                  Return New MethodResult("Error Deleting 'Pallet Treatment Type' Record: " & ex.Message, ex)
               End If
            End Try
      End Select
   End Function

   ''' <summary>
   ''' Provider clients let DalvaVanProvider decide. Locally no delete rules exist for this type:
   ''' ignoreWarnings returns success at once, and otherwise the result reports whatever messages
   ''' it already holds.
   ''' </summary>
   Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
      Dim objMethodResult As New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.NoDataFound)

      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.ClientSide, ISystemArguments.ClientTypeIndex.ServerSide
            ' A provider refusal is reported as NoDataFound rather than Failed, with the
            ' provider's error and warning text written into the same result.
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, objMethodResult.ErrorMessage, objMethodResult.WarningMessage, ignoreWarnings) Then
               objMethodResult.Result = IMethodResult.MethodResultStatus.Success
            Else
               objMethodResult.Result = IMethodResult.MethodResultStatus.NoDataFound
            End If
            Return (objMethodResult)

         Case Else
            Dim caption As String = ClassNameAsWords

            If Len(objMethodResult.ErrorMessage) > 0 Then
               Return objMethodResult
            End If

            If ignoreWarnings Then
               Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If Len(objMethodResult.WarningMessage) > 0 Then
               Return (objMethodResult)
            End If

            objMethodResult.Result = IMethodResult.MethodResultStatus.Success
            Return objMethodResult
      End Select
   End Function

   ''' <summary>
   ''' The base method receives a fresh instance built from mSysArgs alone, without mDbTransaction.
   ''' </summary>
   Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
      Return DeleteRecordsByIds(New PalletTreatmentType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
   End Function

   ''' <summary>
   ''' Passes a new filter carrying only its constructor's default deleted-date parameter, with no
   ''' Id or code condition.
   ''' </summary>
   Public Overrides Function DeleteAllRecords() As IMethodResult
      Dim filterArgs As New PalletTreatmentType.FilterArguments
      Return DeleteRecordsByFilterArguments(filterArgs, False, False)
   End Function

   ''' <summary>
   ''' No child tables are handled for this type, so the method reports Success and DeleteRecord
   ''' continues to the row delete.
   ''' </summary>
   Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
      Try
         Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
      Catch ex As Exception
         Return New MethodResult("Error deleting child records for Pallet Treatment Type", ex)
      End Try
   End Function

#End Region

#Region "Interfaces: IListRecords,IReActivate"

   ''' <summary>
   ''' With EnforceDelete set the parameters are cleared; otherwise the filter keeps the default
   ''' deleted-date parameter added by its constructor.
   ''' </summary>
   Private Function GetDeleteFilterArguments() As PalletTreatmentType.FilterArguments
      Dim filterArgs As New PalletTreatmentType.FilterArguments()
      If EnforceDelete Then
         filterArgs.ClearFilterParameters()
      End If

      Return filterArgs
   End Function

   ''' <summary>
   ''' Works on a separate instance opened inside the same transaction, so this object's row is not
   ''' reloaded. A failure to open or to save throws ApplicationException carrying the result's
   ''' message.
   ''' </summary>
   Public Overrides Sub ReActivateRecord(ByVal value As Object)
      If FieldNames.DeletedDate.Length <> 0 Then
         Dim cTmp As New PalletTreatmentType(mSysArgs, mDbTransaction)

         Dim result As Torvovia.Interfaces.IMethodResult = cTmp.OpenRecord(value)
         If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
         End If

         ' Example: a record deleted at 10:30 passes 10:29 to ReActivateChildRecords.
         Dim originalDeletedDate As Date = cTmp.DeletedDate.AddMinutes(-1)  ' allow 1 minute leeway between the parent & child records due to rounding error if any delay on deleting child records (should only be a few seconds anyway!!)
         ' Going through the DeletedDate setter also clears RecordIsDeleted. SaveRecord then runs
         ' the full validation, so if another record now uses the same code, reactivation fails
         ' with the duplicate-code message and throws.
         cTmp.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
         result = cTmp.SaveRecord()
         If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
         End If

         'reActivate parents children - note if parent is being saved in stand alone mode as above then save must occur before child record logic obviously!
         Me.ReActivateChildRecords(value, originalDeletedDate)
      End If
   End Sub

   ''' <summary>
   ''' Nothing to reactivate; this type declares no child records.
   ''' </summary>
   Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
   End Sub
   ''' <summary>
   ''' Starts from a new filter, so the default deleted-date parameter applies. The rows are loaded
   ''' into an array before AsQueryable, so any LINQ applied afterwards runs in memory and not as
   ''' SQL.
   ''' </summary>
   Public Function PalletTreatmentTypes() As IQueryable(Of PalletTreatmentType)
      Return PalletTreatmentTypes(New PalletTreatmentType.FilterArguments())
   End Function

   ''' <summary>
   ''' Always queries through mDb, with no DalvaVanProvider branch, and with an empty ORDER BY. Each
   ''' row becomes a full instance that shares this object's mSysArgs and transaction.
   ''' </summary>
   Private Function PalletTreatmentTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PalletTreatmentType)
      Dim resultList As New List(Of PalletTreatmentType)


      Dim sql As String = "SELECT  PalletTreatmentTypeId, PalletTreatmentTypeCode, PalletTreatmentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
         "FROM [dbo].[PalletTreatmentType]"
      Dim orderBySql As String = String.Empty
      Dim resultTable As System.Data.DataTable
      Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
         resultTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
      End Using
      Dim entry As PalletTreatmentType
      For Each row As System.Data.DataRow In resultTable.Rows()
         entry = New PalletTreatmentType(mSysArgs, mDbTransaction)
         entry.OpenRecordByDataRow(row)
         resultList.Add(entry)
      Next

      Return (resultList.ToArray.AsQueryable)
   End Function

   Public Overrides Function ListAsDataTable() As System.Data.DataTable
      Return (ListAsDataTable(New PalletTreatmentType.FilterArguments()))
   End Function

   ''' <summary>
   ''' Only an empty OptionalStringArgument is accepted; any other value throws SystemException
   ''' before a command is built. Results keep the spaced aliases of LIST_SQL and are sorted by
   ''' description.
   ''' </summary>
   Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.ClientSide, ISystemArguments.ClientTypeIndex.ServerSide
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
         Case Else
            Dim sql As String
            Dim orderBySql As String
            Dim optionalPreWhereSQL As String
            Select Case filterArgs.OptionalStringArgument
               Case ""
                  sql = LIST_SQL
                  orderBySql = LIST_SQL_ORDER_BY
                  optionalPreWhereSQL = ""
               Case Else
                  Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select
            Dim strWhereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
            Dim resultTable As System.Data.DataTable
            Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, strWhereSql, orderBySql, optionalPreWhereSQL)
               resultTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using
            Return (resultTable)
      End Select
   End Function

#End Region

#Region "Interfaces: IFetchList,INamedFetchList,IGenericOperations"

   Public Overrides Function FetchListForComboControl() As System.Data.DataTable
      Return (FetchListForComboControl(New PalletTreatmentType.FilterArguments()))
   End Function

   ''' <summary>
   ''' Columns come back as ID, Code and Description, sorted by code, and only an empty
   ''' OptionalStringArgument is accepted. The base overload runs the assembled SQL with the WHERE
   ''' built from the filter.
   ''' </summary>
   Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
      Dim sql As String
      Dim strOrderBySql As String
      Dim optionalPreWhereSQL As String
      Select Case filterArgs.OptionalStringArgument
         Case ""
            optionalPreWhereSQL = ""
            strOrderBySql = ""
            sql = "SELECT  " & TABLE_NAME & ".PalletTreatmentTypeId As [ID], " &
                  TABLE_NAME & ".PalletTreatmentTypeCode AS [Code], " &
                  TABLE_NAME & "." & DISPLAY_FIELDNAME & " AS [Description] " &
                  "FROM [dbo].[PalletTreatmentType]"
            strOrderBySql = " ORDER BY " & TABLE_NAME & ".PalletTreatmentTypeCode ASC"

            sql = "SELECT  " & TABLE_NAME & ".PalletTreatmentTypeId As [ID], " &
                  TABLE_NAME & ".PalletTreatmentTypeCode AS [Code], " &
                  TABLE_NAME & "." & DISPLAY_FIELDNAME & " AS [Description] " &
                  "FROM [dbo].[PalletTreatmentType]"


         Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
      End Select


      Dim strWhereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
      Return (FetchListForComboControl(filterArgs, sql, strWhereSql, strOrderBySql, optionalPreWhereSQL))
   End Function

   ''' <summary>
   ''' Uniqueness in an in-memory table is judged on the code alone, matching the database check in
   ''' ValidateRecordUsingDatabase. GetMappedFieldNames turns the column name into the name the
   ''' table uses.
   ''' </summary>
   Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
      Dim fields As String() = New String() {FieldNames.PalletTreatmentTypeCode}
      fields = GetMappedFieldNames(fields)
      Return (Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields))
   End Function

   Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
      Dim orderBySql As String = String.Empty
      Return (FetchList(filterArgs, orderBySql))
   End Function

   ''' <summary>
   ''' A Nothing filter is replaced by a new one, so the default deleted-date parameter still
   ''' applies. The SELECT returns display aliases and includes the timestamp, and ordering is
   ''' whatever orderBySql holds.
   ''' </summary>
   Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
      If filterArgs Is Nothing Then
         filterArgs = New PalletTreatmentType.FilterArguments()
      End If

      Dim sql As String
      Dim strWhereSql As String
      Dim optionalPreWhereSQL As String

      Select Case filterArgs.OptionalStringArgument
         Case ""

            sql = "SELECT " & TABLE_NAME & "." & FieldNames.Id & " AS [ID], " &
                  TABLE_NAME & "." & FieldNames.PalletTreatmentTypeCode & " AS [Code], " &
                  TABLE_NAME & "." & FieldNames.PalletTreatmentTypeDescription & " AS [Description], " &
                  TABLE_NAME & ".DeletedDate AS [Deleted Date], " &
                  TABLE_NAME & ".ConcurTimeStamp AS [Concur Time Stamp] " &
                  "FROM [dbo].[PalletTreatmentType] "
            optionalPreWhereSQL = ""
         Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
      End Select

      strWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
      Return (FetchList(filterArgs, sql, strWhereSql, orderBySql, optionalPreWhereSQL))
   End Function

   ''' <summary>
   ''' In the local branch no fetch names are defined, so every name, including an empty one, throws
   ''' SystemException naming this type.
   ''' </summary>
   Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.ClientSide, ISystemArguments.ClientTypeIndex.ServerSide
            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
         Case Else
            Select Case fetchName
               Case Else
                  Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
            End Select
      End Select
   End Function

   ''' <summary>
   ''' Locally no operation is defined. Every methodName returns False with errmsg set, rather than
   ''' throwing as FetchDataSet does.
   ''' </summary>
   Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.ClientSide, ISystemArguments.ClientTypeIndex.ServerSide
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
   ''' Same rule as the string overload: locally every name fails with errMsg set and no exception.
   ''' </summary>
   Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.ClientSide, ISystemArguments.ClientTypeIndex.ServerSide
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
         Case Else
            Select Case fetchName
               Case Else
                  errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                  Return False
            End Select
      End Select

   End Function
#End Region

#Region "Interfaces: IListRecordsByDeletedDate"

   ''' <summary>
   ''' Passes Nothing as the filter, unlike PalletTreatmentTypes, which passes a new FilterArguments
   ''' carrying the default deleted-date parameter.
   ''' </summary>
   Public Function ListAsPalletTreatmentTypes() As List(Of PalletTreatmentType)
      Return ListAsPalletTreatmentTypes(Nothing)
   End Function

   ''' <summary>
   ''' Same query and row-to-instance loop as PalletTreatmentTypes, with no provider branch,
   ''' returning a List instead of a queryable.
   ''' </summary>
   Private Function ListAsPalletTreatmentTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PalletTreatmentType)
      Dim resultList As New List(Of PalletTreatmentType)

      Dim sql As String = "SELECT  PalletTreatmentTypeId, PalletTreatmentTypeCode, PalletTreatmentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
         "FROM [dbo].[PalletTreatmentType]"
      Dim orderBySql As String = String.Empty

      Dim resultTable As System.Data.DataTable
      Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
         resultTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
      End Using
      Dim entry As PalletTreatmentType
      For Each row As System.Data.DataRow In resultTable.Rows()
         entry = New PalletTreatmentType(mSysArgs, mDbTransaction)
         entry.OpenRecordByDataRow(row)
         resultList.Add(entry)
      Next

      Return (resultList)
   End Function

   ''' <summary>
   ''' No ClearFilterParameters call here, unlike the Id and code lookups, so the "&gt;=" condition
   ''' is set on a filter that still holds its constructor's default parameter.
   ''' </summary>
   Public Function PalletTreatmentTypesByDeletedDate(ByVal value As Date) As IQueryable(Of PalletTreatmentType)
      Dim filterArgs As New PalletTreatmentType.FilterArguments
      With filterArgs
         .DeletedDate(">=") = value
      End With
      Return Me.PalletTreatmentTypes(filterArgs)
   End Function

   ''' <summary>
   ''' Same deleted-date filter as above, but it goes through ListAsDataTable, so provider clients
   ''' are served by DalvaVanProvider.
   ''' </summary>
   Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
      Dim filterArgs As New PalletTreatmentType.FilterArguments
      With filterArgs
         .DeletedDate(">=") = value
      End With
      Return Me.ListAsDataTable(filterArgs)
   End Function

   Public Function ListAsPalletTreatmentTypesByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of PalletTreatmentType)
      Dim filterArgs As New PalletTreatmentType.FilterArguments
      With filterArgs
         .DeletedDate(">=") = value
      End With
      Return Me.ListAsPalletTreatmentTypes(filterArgs)
   End Function

   ''' <summary>
   ''' Combo rows with DeletedDate on or after value, shaped as ID, Code and Description and sorted
   ''' by code.
   ''' </summary>
   Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
      Dim filterArgs As New PalletTreatmentType.FilterArguments
      With filterArgs
         .DeletedDate(">=") = value
      End With
      Return Me.FetchListForComboControl(filterArgs)
   End Function

   ''' <summary>
   ''' Counts through the base RecordCount, using the same filter shape as the other deleted-date
   ''' lookups.
   ''' </summary>
   Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
      Dim filterArgs As New PalletTreatmentType.FilterArguments
      With filterArgs
         .DeletedDate(">=") = value
      End With
      Return Me.RecordCount(filterArgs)
   End Function

#End Region

#Region "Constructors & Destructors"
   Public Sub New()
      MyBase.New()
   End Sub

   Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
      MyBase.New(sysArgs)
   End Sub

   Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
      MyBase.New(transaction)
   End Sub

   ''' <summary>
   ''' Use this overload to join an open transaction. mDbTransaction is then used by local commands
   ''' and by the instances built in InitDataRow, ReActivateRecord and the list loaders.
   ''' </summary>
   Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
      MyBase.New(sysArgs, transaction)
   End Sub

   ''' <summary>
   ''' Sets the caption used in delete messages and sets UsesDeletedDate after the base setup has
   ''' run.
   ''' </summary>
   Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
      MyBase.NewCommon(sysArgs, transaction)
      ClassNameAsWords = ClassNameToText
      UsesDeletedDate = True
   End Sub

   ''' <summary>
   ''' Same text as FieldNames.OpenRecordSelect, selecting exactly the six columns that
   ''' mDataTableInit defines.
   ''' </summary>
   Public Overrides Function GetOpenRecordSelect() As String
      Return ("SELECT  PalletTreatmentTypeId, PalletTreatmentTypeCode, PalletTreatmentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
         "FROM [dbo].[PalletTreatmentType]")
   End Function

   ''' <summary>
   ''' The getter flattens mDataRow into a dictionary. The setter creates the row when none exists,
   ''' loads the values, and then rebuilds the state SaveRecord depends on: OldId from the Id,
   ''' mbIsNew when the Id is 0, and RecordIsDeleted from DeletedDate. Example: a dictionary with Id
   ''' 12 gives OldId 12 and an UPDATE on the next save; Id 0 gives an INSERT.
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
         mbIsNew = (CInt(mDataRow(FieldNames.Id)) = 0)
         RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
      End Set
   End Property

   ''' <summary>
   ''' Each property takes an operator string, "=" by default, and records a condition keyed by
   ''' table and column. The getters read back the stored value or a default of 0, an empty string
   ''' or Nothing.
   ''' </summary>
   Public Class FilterArguments
      Inherits Torvovia.Core.BaseFilterArguments

#Region "Field Definitions"
      Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(PalletTreatmentType.TABLE_NAME, FieldNames.Id, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(PalletTreatmentType.TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
         End Set
      End Property

      Public Property PalletTreatmentTypeCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(PalletTreatmentType.TABLE_NAME, FieldNames.PalletTreatmentTypeCode, "")
         End Get
         Set(ByVal value As String)
            SetFilter(PalletTreatmentType.TABLE_NAME, FieldNames.PalletTreatmentTypeCode, DbType.String, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Keyed through DISPLAY_FIELDNAME rather than FieldNames, which works because both constants
      ''' hold the same column name.
      ''' </summary>
      Public Property PalletTreatmentTypeDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(PalletTreatmentType.TABLE_NAME, PalletTreatmentType.DISPLAY_FIELDNAME, "")
         End Get
         Set(ByVal value As String)
            SetFilter(PalletTreatmentType.TABLE_NAME, PalletTreatmentType.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
         Get
            Return GetFilterValue(Of Date)(PalletTreatmentType.TABLE_NAME, FieldNames.DeletedDate, Nothing)
         End Get
         Set(ByVal value As Date)
            SetFilter(PalletTreatmentType.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
         End Set
      End Property
      ''' <summary>
      ''' Records a from and to pair on DeletedDate through the base SetDateRange, instead of a
      ''' single operator condition.
      ''' </summary>
      Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
         SetDateRange(PalletTreatmentType.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
      End Sub

      Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
         Get
            Return GetFilterValue(Of Date)(PalletTreatmentType.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
         End Get
         Set(ByVal value As Date)
            SetFilter(PalletTreatmentType.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
         End Set
      End Property
      Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
         SetDateRange(PalletTreatmentType.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
      End Sub

      ''' <summary>
      ''' Binary condition used by IsTimeStampCurrent to pair OldId with the timestamp last read.
      ''' </summary>
      Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
         Get
            Return GetFilterValue(Of Byte())(PalletTreatmentType.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
         End Get
         Set(ByVal value() As Byte)
            SetFilter(PalletTreatmentType.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
         End Set
      End Property
#End Region

      ''' <summary>
      ''' Every new filter starts with the default DeletedDate parameter, which is why the Id and
      ''' code lookups call ClearFilterParameters before setting their own conditions.
      ''' </summary>
      Public Sub New()
         MyBase.New()
         Me.AddDefaultDeletedDateParameter(PalletTreatmentType.TABLE_NAME, FieldNames.DeletedDate)
      End Sub

   End Class

   ''' <summary>
   ''' Id and PalletTreatmentTypeId hold the same column name, so either constant indexes the same
   ''' DataRow column.
   ''' </summary>
   Public Class FieldNames
      'phased removal of id
      Public Const Id As String = "PalletTreatmentTypeId"

      Public Const PalletTreatmentTypeId As String = "PalletTreatmentTypeId"
      Public Const PalletTreatmentTypeCode As String = "PalletTreatmentTypeCode"
      Public Const PalletTreatmentTypeDescription As String = "PalletTreatmentTypeDescription"
      Public Const DeletedDate As String = "DeletedDate"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

      Public Const OpenRecordSelect As String = "SELECT  PalletTreatmentTypeId, PalletTreatmentTypeCode, PalletTreatmentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
         "FROM [dbo].[PalletTreatmentType]"

      ''' <summary>
      ''' Returns a new array on each call, in the order the six columns are listed, for
      ''' GetFieldNames and InitDataRow.
      ''' </summary>
      Public Shared Function ToArray() As String()
         Return ({FieldNames.PalletTreatmentTypeId,
                  FieldNames.PalletTreatmentTypeCode,
                  FieldNames.PalletTreatmentTypeDescription,
                  FieldNames.DeletedDate,
                  FieldNames.CreatedDateTime,
                  FieldNames.ConcurTimeStamp})
      End Function

   End Class

   ''' <summary>
   ''' Defaults make a row from NewRow usable through the typed getters: an Id of 0 marks it as new,
   ''' empty strings avoid DBNull for code and description, and DeletedDate starts at
   ''' EmptyDateValue, so the record is not deleted. CreatedDateTime has no default and stays DBNull
   ''' until AddNew sets it, which its getter reads as Nothing.
   ''' </summary>
   Protected Overrides Sub mDataTableInit()
      mDataTable = New DataTable
      With mDataTable
         Dim oColumn As DataColumn

         oColumn = New DataColumn(FieldNames.Id, GetType(System.Int32))
         oColumn.DefaultValue = 0
         .Columns.Add(oColumn)

         oColumn = New DataColumn(FieldNames.PalletTreatmentTypeCode, GetType(System.String))
         oColumn.DefaultValue = ""
         .Columns.Add(oColumn)

         ' The description column is named through DISPLAY_FIELDNAME, while the properties and SQL
         ' index it by the same string, so both constants must stay equal.
         oColumn = New DataColumn(PalletTreatmentType.DISPLAY_FIELDNAME, GetType(System.String))
         oColumn.DefaultValue = ""
         .Columns.Add(oColumn)

         oColumn = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
         oColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
         .Columns.Add(oColumn)

         oColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
         .Columns.Add(oColumn)

         oColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
         oColumn.DefaultValue = Nothing
         .Columns.Add(oColumn)

      End With
   End Sub

#End Region

End Class
