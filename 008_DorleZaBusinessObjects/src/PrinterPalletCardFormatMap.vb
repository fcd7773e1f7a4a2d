Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
''' <summary>
''' Maps one printer, pallet card format and app user. Records are soft-deleted through DeletedDate,
''' and remote client types route every operation through DalvaVanProvider.
''' </summary>
<DataContract()>
Public Class PrinterPalletCardFormatMap
    Inherits Torvovia.Core.BaseBusinessClass
    ''' <summary>
    ''' This one value serves as the column name, the SQL parameter name, the filter key and the
    ''' find and display member. Renaming it changes all of them together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PalletCardFormatId"
    Public Const ClassNameToText As String = "Printer Pallet Card Format Map" ' Phrase used in error messages
    Public Const TABLE_NAME As String = "[dbo].[PrinterPalletCardFormatMap]"
    Private _palletCardFormat As PalletCardFormat
    Private _printer As Printer
    Private _appUser As Torvovia.Core.AppUser
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Grids show the raw PalletCardFormatId under this caption, not the format's description.
    ''' CreateCommand adds the WHERE between this text and the ORDER BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PrinterPalletCardFormatMapId, PalletCardFormatId As [Pallet Card Format] FROM [dbo].[PrinterPalletCardFormatMap]"
    ''' <summary>
    ''' The leading space is needed because this is concatenated after the WHERE text.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletCardFormatId"
#Region "Overrides"
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PrinterPalletCardFormatMap.FilterArguments
    End Function
    ''' <summary>
    ''' Maps property names to column names for filter expressions; ID maps to the primary key
    ''' column. Any other property throws NotSupportedException, so a newly filterable property
    ''' needs its own case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID"
                fieldName = "PrinterPalletCardFormatMapId"
            Case DISPLAY_FIELDNAME
                fieldName = DISPLAY_FIELDNAME
            Case "DeletedDate"
                fieldName = "DeletedDate"
            Case "CreatedDateTime"
                fieldName = "CreatedDateTime"
            Case "PrinterId"
                fieldName = "PrinterId"
            Case "AppUserId"
                fieldName = "AppUserId"
            Case "ConcurTimeStamp"
                fieldName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' This returns only the format id as text, for example "12", so maps for different printers or
    ''' users can print the same.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function


    ''' <summary>
    ''' Used by the UI to display a description when two users attempt to modify the same record
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim s As New StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(Me.PalletCardFormatId.ToString)
            Return s.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PrinterPalletCardFormatMapId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PrinterPalletCardFormatMapId"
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

#End Region
#Region "Public Properties"


    ''' <summary>
    ''' DBNull reads as 0, and 0 is the "no id" value that OpenRecord and DeleteRecord reject.
    ''' Setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            Return If(IsDBNull(mDataRow.Item("PrinterPalletCardFormatMapId")), 0, mDataRow.Item("PrinterPalletCardFormatMapId"))
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("PrinterPalletCardFormatMapId") = System.DBNull.Value
            Else
                mDataRow.Item("PrinterPalletCardFormatMapId") = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets the PalletCardFormatId.
    ''' </summary>
    ''' <remarks>
    ''' The PalletCardFormatId is a Foreign Key to the [dbo].[PalletCardFormat] table
    ''' </remarks>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), RadListFilter(True, 0)> _
    <DisplayName("Pallet Card Format"), UIHint("DDLPalletCardFormats")> _
 <Required(ErrorMessage:="Pallet Card Format is required")>
    Public Property PalletCardFormatId() As Integer
        Get
            ' The column default is 0, which ValidateRecord treats as not yet chosen. A DBNull in
            ' this column makes the cast throw.
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property


    ''' <summary>
    ''' Gets the PalletCardFormat.
    ''' </summary>
    ''' <remarks>
    ''' The PalletCardFormatId is a Foreign Key to the [dbo].[PalletCardFormat] table
    ''' </remarks>
    Public ReadOnly Property PalletCardFormat() As PalletCardFormat
        Get
            ' Lazy load: one PalletCardFormat instance is cached and reopened only when its ID no
            ' longer equals PalletCardFormatId. An id of -1 gives a blank new record instead of a
            ' database read.
            If _palletCardFormat Is Nothing Then
                _palletCardFormat = New PalletCardFormat(mSysArgs, mDbTransaction)
                _palletCardFormat.AddNew()
            End If
            With _palletCardFormat
                If CType(.ID, Integer) <> Me.PalletCardFormatId Then
                    If Me.PalletCardFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PalletCardFormatId)
                        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                            ' The cache is cleared so the next read starts over. The With block
                            ' keeps its own reference, so .ClassNameAsWords below still reads the
                            ' object that failed.
                            _palletCardFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletCardFormat
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the DeletedDate.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow.Item("DeletedDate"), Date)
        End Get
        Set(ByVal Value As Date)
            ' DateTime.MinValue is normalised to the empty-date marker, and RecordIsDeleted is
            ' kept in step. Any value other than EmptyDateValue marks the record deleted.
            If Value = System.DateTime.MinValue Then Value = Constants.EmptyDateValue
            Me.RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow.Item("DeletedDate") = Value
        End Set
    End Property


    ''' <summary>
    ''' Gets the CreatedDateTime.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' DBNull reads as Date.MinValue. The value is stamped from the client clock in AddNew,
            ' but the INSERT does not send it.
            Return If(IsDBNull(mDataRow.Item("CreatedDateTime")), Date.MinValue, CDate(mDataRow.Item("CreatedDateTime")))
        End Get
    End Property


    ''' <summary>
    ''' Gets or sets the PrinterId.
    ''' </summary>
    ''' <remarks>
    ''' The PrinterId is a Foreign Key to the [dbo].[Printer] table
    ''' </remarks>
    <RadPropertyKey(TABLE_NAME, "PrinterId"), RadListFilter(True, 0)> _
    <DisplayName("Printer")> _
    <UIHint("DDLPrinters")>
    <Required(ErrorMessage:="Printer is required")>
    Public Property PrinterId() As Integer
        Get
            Return CType(mDataRow.Item("PrinterId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("PrinterId") = Value
        End Set
    End Property


    ''' <summary>
    ''' Gets the Printer.
    ''' </summary>
    ''' <remarks>
    ''' The PrinterId is a Foreign Key to the [dbo].[Printer] table
    ''' </remarks>
    Public ReadOnly Property Printer() As Printer
        Get
            ' Same caching rule as PalletCardFormat. PrinterId starts at -1 in mDataTableInit,
            ' which makes this a blank Printer rather than a query.
            If _printer Is Nothing Then
                _printer = New Printer(msysargs, mDbTransaction)
                _printer.AddNew()
            End If
            With _printer
                If CType(.ID, Integer) <> Me.PrinterId Then
                    If Me.PrinterId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PrinterId)
                        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                            _printer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _printer
        End Get
    End Property


    ''' <summary>
    ''' Gets or sets the AppUserId.
    ''' </summary>
    ''' <remarks>
    ''' The AppUserId is a Foreign Key to the [dbo].[AppUser] table
    ''' </remarks>
    <RadPropertyKey(TABLE_NAME, "AppUserId"), RadListFilter(True, 0)> _
    <DisplayName("App User")> _
    <UIHint("DDLAppUsers")>
    <Required(ErrorMessage:="App User is required")>
    Public Property AppUserId() As Integer
        Get
            Return CType(mDataRow.Item("AppUserId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("AppUserId") = Value
        End Set
    End Property


    ''' <summary>
    ''' Gets the AppUser.
    ''' </summary>
    ''' <remarks>
    ''' The AppUserId is a Foreign Key to the [dbo].[AppUser] table
    ''' </remarks>
    Public ReadOnly Property AppUser() As Torvovia.Core.AppUser
        Get
            ' Same caching rule as PalletCardFormat. AppUserId starts at -1 in mDataTableInit,
            ' which makes this a blank AppUser rather than a query.
            If _appUser Is Nothing Then
                _appUser = New Torvovia.Core.AppUser(msysargs, mDbTransaction)
                _appUser.AddNew()
            End If
            With _appUser
                If CType(.ID, Integer) <> Me.AppUserId Then
                    If Me.AppUserId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.AppUserId)
                        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                            _appUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _appUser
        End Get
    End Property


    ''' <summary>
    ''' Gets or sets the ConcurTimeStamp.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <DisplayName("Concur Time Stamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull reads as Nothing, which is what an unsaved record holds until the INSERT
            ' returns its timestamp.
            Return If(IsDBNull(mDataRow.Item("ConcurTimeStamp")), Nothing, CType(mDataRow.Item("ConcurTimeStamp"), Byte()))
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item("ConcurTimeStamp") = Value
        End Set
    End Property

#End Region
#Region " Create "

    ''' <summary>
    ''' Initializes a new instance
    ''' </summary>
    Public Overrides Sub AddNew()
        ' OldId 0 marks the next save as an insert. DeletedDate starts at the empty marker, so the
        ' new record is active. The cached related objects are kept and re-checked against the ids
        ' on next access.
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Clones the current record.
    ''' </summary>
    ''' <remarks>
    ''' Sets the OldId to 'zero' so that the record will be inserted into the database.
    ''' Sets the the writeable Id fields to 'zero'.
    ''' </remarks>
    Public Overrides Sub Clone()
        ' Every field is kept, including the keys, DeletedDate and ConcurTimeStamp; only the
        ' primary key is cleared, so the next save inserts a copy. A copy saved unchanged fails
        ' the duplicate check, because the same format, printer and user row already exists.
        mbIsNew = True
        OldId = 0

        mDataRow.Item("PrinterPalletCardFormatMapId") = 0
    End Sub


#End Region
#Region " Check Exists "

    ''' <summary>
    ''' Checks if a record exists.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks if record exists based on the Id value.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Nothing is converted by CInt to 0 below.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function


#End Region
#Region " Public Methods"
    ''' <summary>
    ''' Sets the data in the DataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' The blank row comes from a fresh instance's table, so it carries the columns and
        ' defaults from mDataTableInit.
        Dim newDataRow As DataRow = New PrinterPalletCardFormatMap(msysargs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Does a lookup to find the ID of a 'Printer Pallet Card Format Map' record based upon the passed value.
    ''' </summary>
    ''' <param name="value">Value to lookup</param>
    ''' <remarks>Returns the 'Printer Pallet Card Format Map' ID</remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


#End Region
#Region "GetFieldNames"
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region
#Region "Open Record"

    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Nothing converts to 0 and also fails here. A value that cannot convert to Integer throws
        ' instead of returning a result.
        If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


#End Region
#Region " Save "
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the [Printer Pallet Card Format Map] record.
    ''' </summary>
    ''' <returns>Result object that details the result of this method.</returns>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' Chosen before the remote branch so both paths broadcast insert or update according to
        ' mbIsNew.
        Dim response As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.eOnDataSaveInsert
        Else
            action = IObjectEvents.zalbeRexAction.eOnDataSaveUpdate
        End If

        ' Remote client types hand the whole object to DalvaVanProvider, so none of the local
        ' validation, concurrency or duplicate checks run here. Any failure is reported as
        ' NoCommunication, with the provider's message in ErrorMessage.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CornerStone, ISystemArguments.ClientTypeIndex.Salient
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, Me.ID)
                    result.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    result.Result = IMethodResult.MethodResultStatus.NoCommunication
                End If
                Return result
        End Select

        ' Reset before any check, so a flag left by an earlier failed save does not outlive a
        ' later attempt.
        ReOpenRequired = False

        ' Both validations run and their errors are merged, so the user sees every problem at
        ' once. The database checks run even when the field checks have already failed.
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' Checked only after validation. A save with nothing changed returns Complete without a
        ' database call, an audit entry or a broadcast.
        If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        Try
            Dim myDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim rowCount As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            ' The trailing SELECT only assigns variables, so the count reflects the INSERT or
            ' UPDATE.
            If rowCount = 0 Then
                ' The record has changed (by another user) since we got it.  
                ' Need to reopen the record to get the changes before the save is allowed to occur. 
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound)
            End If
            If mbIsNew Then
                ' The new key comes from the ReturnId output parameter, which the INSERT batch
                ' sets from SCOPE_IDENTITY.
                mDataRow("PrinterPalletCardFormatMapId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            ' FieldNames.ConcurTimeStamp is a non-empty constant, so this branch always runs. The
            ' stored rowversion has to be refreshed, or the next update's WHERE would not match.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If
            ' The audit runs before AcceptChanges, because AcceptChanges discards the row's
            ' original values and marks it unchanged.
            SaveRecordAudit(action)
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(action, Me.ID)
            ' From here on, saves on this object become updates of this row, since
            ' CreateUpdateDbCommand uses OldId as the WhereId.
            Me.OldId = Me.ID
            mbIsNew = False
            response.Result = IMethodResult.MethodResultStatus.Complete

        Catch ex As Exception
            ' Any exception becomes a failed result. mbIsNew and OldId stay as they were, so a
            ' retry attempts the same insert or update again.
            response = New MethodResult("Error Saving Printer Pallet Card Format Map", ex)
        End Try
        Return response
    End Function

    ''' <summary>
    ''' Saves the contents of the checked list box.
    ''' </summary>
    ''' <param name="datObject">A dummy instance of this object.</param>
    ''' <param name="parentObjectTypeName">Name of the table to save the data records to.</param>
    ''' <param name="parentId">Parent key field for this row.</param>
    ''' <param name="checkedValues">The Foreign keys of the fields that are ticked 
    ''' and should be in the database linked to the parent master record.</param>
    ''' <param name="unCheckedValues">The Foreign keys of the fields that are unticked 
    ''' and should not be in the database linked to the parent master record.</param>
    ''' <param name="optionalArgument">A generic optional argument .</param>
    ''' <remarks>Note:  This is a virtual function that can be overridden in descendent classes.</remarks>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' Remote client types pass the lists to DalvaVanProvider unchanged. A failure comes back as
        ' NoCommunication.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CornerStone, ISystemArguments.ClientTypeIndex.Salient
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    result.Result = IMethodResult.MethodResultStatus.NoCommunication
                End If
                Return result
        End Select
        ' The checked and unchecked lists are processed one at a time. A failure returns at once,
        ' and items handled before it are not undone here.
        Dim intParentId As Integer = CType(parentId, Integer)
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        With filterArgs
            For i As Integer = 0 To checkedValues.Length - 1
                Dim intId As Integer = CType(checkedValues(i), Integer)
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Complete Then Return result
                End If
            Next
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim intId As Integer = CType(unCheckedValues(i), Integer)
                .ClearFilterParameters()
                .Id("=") = intId
                If RecordExists(filterArgs) Then
                    ' EnforceDelete is never reset in this class, so after this loop later
                    ' DeleteRecord and GetDeleteFilterArguments calls on this instance also run as
                    ' enforced.
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Complete Then Return result
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)

    End Function

#End Region
#Region " Validiation "

    ''' <summary>
    ''' Gets whether the [Printer Pallet Card Format Map] record has changed.
    ''' </summary>
    ''' <returns>True if anything has changed, false if not.</returns>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property


    ''' <summary>
    ''' Creates the SqlCommand objects for inserting / updating a record.
    ''' </summary>
    ''' <returns>A SqlCommand object</returns>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        ' The INSERT or UPDATE choice follows mbIsNew, while bIsInsert only sets the timestamp
        ' parameter direction. SaveRecord passes mbIsNew for both, and other callers must keep
        ' them in step.
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    ''' <summary>
    ''' Creates the command for inserting the record.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[PrinterPalletCardFormatMap](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", DeletedDate")
        sql.Append(", PrinterId")
        sql.Append(", AppUserId")
        sql.Append(") VALUES(")
        sql.Append(" @" & FieldNames.PalletCardFormatId)
        sql.Append(", @" & FieldNames.DeletedDate)
        sql.Append(", @" & FieldNames.PrinterId)
        sql.Append(", @" & FieldNames.AppUserId)
        ' SCOPE_IDENTITY returns the identity created in this batch's scope, not one created by a
        ' trigger. ConcurTimeStamp is not in the column list because the server generates it.
        ' CreatedDateTime is not sent either, so the time set in AddNew is not what the table
        ' stores.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrinterPalletCardFormatMap] WHERE PrinterPalletCardFormatMapId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function
    ''' <summary>
    ''' Creates the command for updating the record.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[PrinterPalletCardFormatMap] SET ")
        sql.Append(Me.SaveRecordUpdateSQLGet)
        ' Optimistic concurrency: the UPDATE changes the row only while the stored ConcurTimeStamp
        ' still equals the one this object loaded. If another user saved in between, no row is
        ' touched and SaveRecord returns RecordNotFound with ReOpenRequired set.
        sql.Append(" WHERE PrinterPalletCardFormatMapId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT reads back the rowversion the server has just generated, so the next
        ' update on this object matches. SaveRecord returns before reading it when the update
        ' touched no row.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrinterPalletCardFormatMap] WHERE PrinterPalletCardFormatMapId=@WhereId")

        Dim updCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId comes from OldId, not ID, so the row that gets updated is the one last opened or
        ' saved, even if ID has been changed in memory.
        myDb.AddInParameter(updCommand, "WhereId", DbType.Int32, OldId)
        Return updCommand
    End Function
    ''' <summary>
    ''' Adds the parameters to the command.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PalletCardFormatId)

        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        myDb.AddInParameter(myDbCommand, "PrinterId", DbType.Int32, PrinterId)

        myDb.AddInParameter(myDbCommand, "AppUserId", DbType.Int32, AppUserId)

        Dim param As System.Data.SqlClient.SqlParameter
        ' Added directly on the SqlCommand, so the command must be a SqlCommand; the cast throws
        ' for any other provider. On insert it is output only, because the server generates the
        ' value. On update the same parameter feeds the WHERE and also receives the new value.
        param = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)


        ' Zero means unspecified for all three keys. The Required attributes cover the UI, but
        ' this check is what stops the save.
        If Me.PalletCardFormatId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Pallet Card Format must be specified."))
        End If

        If Me.PrinterId = 0 Then
            errors.Add(New ValidateRecordResult("PrinterId", "Printer must be specified."))
        End If

        If Me.AppUserId = 0 Then
            errors.Add(New ValidateRecordResult("AppUserId", "App User must be specified."))
        End If

        Return errors
    End Function
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' A stale timestamp is reported as a validation error alongside the field errors, so the
        ' save stops before any SQL is sent.
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
        ' Duplicate check: any other stored row with the same format, printer and user adds an error,
        ' which is attached to the AppUserId field. It runs on a separate instance created without
        ' mDbTransaction.
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        With filterArgs
            .PalletCardFormatId("=") = Me.PalletCardFormatId
            .PrinterId("=") = Me.PrinterId
            .AppUserId("=") = Me.AppUserId
            .Id("<>") = CInt(Me.ID)
        End With
        Dim newObject As New PrinterPalletCardFormatMap(mSysArgs)
        If newObject.OpenRecordByFilterArguments(filterArgs).Result = IMethodResult.MethodResultStatus.Complete Then
            errors.Add(New ValidateRecordResult("AppUserId", "A record already exists for this App User, Pallet Card Format and Printer combination."))
        End If
    End Sub

#End Region
#Region " Delete Current "

    ''' <summary>
    ''' Checks if the ConcurTimeStamp has changed compared to the data in the database table.
    ''' </summary>
    ''' <returns>False if the ConcurTimeStamp has changed or equals nothing, true if not.</returns>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The constant is never empty, so this early return never happens in this class.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        'Build the criteria
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The lookup uses OldId, the key the record was opened or last saved under, together
            ' with the timestamp loaded with it.
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero. A Long 0 or the string "0" passes this
        ' check, and a Nothing value throws NullReferenceException here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where PrinterPalletCardFormatMapId has not been specified.")
        End If
        Dim response As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CornerStone, ISystemArguments.ClientTypeIndex.Salient
                response = New MethodResult
                ' On remote clients, EnforceDelete travels with the call and the local soft-delete
                ' check below is skipped.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, response.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.eOnDelete, value)
                    response.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    response.Result = IMethodResult.MethodResultStatus.NoCommunication
                End If
                Return response
        End Select

        'Find the record:
        Try
            response = Me.OpenRecord(value)

            ' A record whose DeletedDate is earlier than the server date counts as already
            ' deleted. It returns Complete with nothing changed, unless EnforceDelete is set. The
            ' comparison uses the server's date, not the client clock.
            If response.Result = IMethodResult.MethodResultStatus.Complete AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
            End If

            If response.Result <> IMethodResult.MethodResultStatus.Complete Then
                Return response
            End If

            response = Me.DeleteRecordOK(value, True)
            If response.Result <> IMethodResult.MethodResultStatus.Complete Then
                Return response
            End If

            response = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If response.Result <> IMethodResult.MethodResultStatus.Complete Then
                Return response
            End If

            Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With
            ' The flag, the audit and the broadcast follow only after the delete command has run
            ' without an exception.
            Me.RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.eOnDelete, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        Catch ex As Exception
            ' A SqlException with this error number gets its message reworded by CoreApplication.
            ' All other exceptions get the generic text below.
            If TypeOf ex Is SqlClient.SqlException Then
                If CType(ex, SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Printer Pallet Card Format Map' Record: " & ex.Message, ex)
        End Try


    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim response As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CornerStone, ISystemArguments.ClientTypeIndex.Salient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, response.ErrorMessage, response.WarningMessage, ignoreWarnings) Then
                    response.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    response.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return response
        End Select

        Dim strItemDescription As String = Me.ClassNameAsWords

        If Len(response.ErrorMessage) > 0 Then Return response
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        If Len(response.WarningMessage) > 0 Then Return response
        response.Result = IMethodResult.MethodResultStatus.Complete
        Return response
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A fresh instance is passed so the delete loop does not disturb this object's current
        ' row.
        Return Me.DeleteRecordsByIds(New PrinterPalletCardFormatMap(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        ' Deletes every row matching a default filter, without broadcasting events or ignoring
        ' warnings.
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' The map has no child tables, so this always returns Complete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Printer Pallet Card Format Map", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As PrinterPalletCardFormatMap.FilterArguments
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        ' Under EnforceDelete the filter starts from ClearFilterParameters rather than keeping the
        ' constructor's default deleted-date parameter.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
    Public Function DeleteRecordsByPalletCardFormatId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletCardFormatId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPrinterId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PrinterId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByAppUserId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.AppUserId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' ReActivates the record by clearing its DeletedDate
    ''' </summary>
    ''' <param name="value">The value of the Primary key field of the record to be reactivated</param>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The constant is never empty, so this exit is never taken here.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim myRecord As New PrinterPalletCardFormatMap(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = myRecord.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Complete Then Throw New ApplicationException(result.ErrorMessage)
        ' Worked example: a record deleted at 10:30 gives 10:29 here, so children stamped at 10:30
        ' fall after the cut-off.
        Dim originalDeletedDate As Date = myRecord.DeletedDate.AddMinutes(-1) ' Set just a little earlier so that child records with identical deleted dates
        ' are easy to identify when we need to reactivate them as part of a ReActivate on this parent record.
        myRecord.DeletedDate = Constants.EmptyDateValue
        ' The full SaveRecord runs, so validation, the duplicate check and the concurrency check
        ' apply, and any failure surfaces as an ApplicationException.
        result = myRecord.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Complete Then Throw New ApplicationException(result.ErrorMessage)
        ' This class's ReActivateChildRecords is empty, because the map has no child records.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Reactivates all children of the parent, the children will have an identical deleted date as of the originalDeletedDate
    ''' </summary>
    ''' <param name="value">The value of the Primary key field of the record whose children need to be reactivated</param>
    ''' <param name="originalDeletedDate">The original deleted date date that the parent record was deleted</param>
    ''' <remarks>All the child records are reactivated so that their DeletedData matches that of the parent record before it was deleted</remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub
 

#End Region
  
#Region " Fetch many "
    Public Function PrinterPalletCardFormatMaps() As IQueryable(Of PrinterPalletCardFormatMap)
        Return Me.PrinterPalletCardFormatMaps(New PrinterPalletCardFormatMap.FilterArguments)
    End Function
    Private Function PrinterPalletCardFormatMaps(ByVal filterArgs As IFilterArguments) As IQueryable(Of PrinterPalletCardFormatMap)
        Dim results As New List(Of PrinterPalletCardFormatMap)
        ' No ORDER BY is given, so the row order is whatever the server returns.
        Dim sql As String = "SELECT  PrinterPalletCardFormatMapId, PalletCardFormatId, DeletedDate, CreatedDateTime, PrinterId, AppUserId, ConcurTimeStamp FROM [dbo].[PrinterPalletCardFormatMap]"
        Dim orderBy As String = String.Empty
        Dim dat As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim obj As PrinterPalletCardFormatMap
        For Each row As DataRow In dat.Rows
            obj = New PrinterPalletCardFormatMap(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            results.Add(obj)
        Next
        ' The rows are fully loaded into an array first, so any query on the result runs in
        ' memory, not in SQL.
        Return results.ToArray.AsQueryable
    End Function
#End Region
#Region " Fetch Datatable "

    ''' <summary>
    ''' Fetches a list of all the records.
    ''' </summary>
    ''' <returns>A datatable containing a list of the records.</returns>
    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New PrinterPalletCardFormatMap.FilterArguments)
    End Function

    ''' <summary>
    ''' Fetches a list of all the records using the given filter arguments
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments used to find the records</param>
    ''' <returns>A datatable containing the list of records that match the selection criteria</returns>
    ''' <remarks>The list can contain the primary key and a descripition field of the related records.</remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim dat As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CornerStone, ISystemArguments.ClientTypeIndex.Salient
                ' Remote clients return the provider's table, and OptionalStringArgument is never
                ' checked on that path.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim optionalStringArgument As String
        optionalStringArgument = filterArgs.OptionalStringArgument
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBy As String
        ' In Visual Basic, Nothing = "" is True, so an unset OptionalStringArgument takes this
        ' branch. Any other value throws SystemException.
        If optionalStringArgument = "" Then
            selectSql = LIST_SQL
            orderBySql = LIST_SQL_ORDER_BY
            groupBy = ""
        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If
        Dim whereSql As String
        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return dat

    End Function

    ''' <summary>
    ''' Fetches a list of all the records.
    ''' </summary>
    ''' <returns>A datatable containing the (ID, Description) of the records found.</returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New PrinterPalletCardFormatMap.FilterArguments)
    End Function

    ''' <summary>
    ''' Fetches a list of all the records that match the selection criteria. 
    ''' </summary>
    ''' <param name="filterArgs">Selection criteria</param>
    ''' <returns>A datatable containing the (ID, Description) of the records found.</returns>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim optionalStringArgument As String
        optionalStringArgument = filterArgs.OptionalStringArgument
        Dim sql As String
        Dim orderBy As String
        Dim groupBy As String
        If optionalStringArgument = "" Then
            groupBy = ""
            orderBy = ""
            ' LEFT OUTER JOIN keeps maps whose format row is missing; they appear with an empty
            ' description.
            sql = "SELECT  [dbo].[PrinterPalletCardFormatMap].PrinterPalletCardFormatMapId As [ID], [dbo].[PalletCardFormat].PalletCardFormatDescription AS [Pallet Card Format] FROM [dbo].[PrinterPalletCardFormatMap]  LEFT OUTER JOIN [dbo].[PalletCardFormat] ON [dbo].[PrinterPalletCardFormatMap].PalletCardFormatId = [dbo].[PalletCardFormat].PalletCardFormatId"
            orderBy = " ORDER BY dbo.PalletCardFormat.PalletCardFormatDescription ASC"


        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, sql, whereSql, orderBy, groupBy)
    End Function
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim mappedFieldNames() As String = {}
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function
    ''' <summary>
    ''' Returns a list of the PrinterPalletCardFormatMap records
    ''' </summary>
    ''' <param name="filterArgs">Optional filter arguments</param>
    ''' <returns>Generic dictionary object (ID, Description object)</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' Only this overload accepts Nothing. The others read filterArgs.OptionalStringArgument
        ' straight away and would throw NullReferenceException.
        If filterArgs Is Nothing Then filterArgs = New PrinterPalletCardFormatMap.FilterArguments
        Dim selectSql, whereSql, groupBySql As String
        Dim optionalStringArgument As String
        optionalStringArgument = filterArgs.OptionalStringArgument
        If optionalStringArgument = "" Then
            ' The INNER JOINs drop any map whose format, printer or user row is missing. AppUser
            ' lives in the Core schema, not dbo.
            selectSql = "SELECT [dbo].[PrinterPalletCardFormatMap].PrinterPalletCardFormatMapId AS [ID], [dbo].[PalletCardFormat].PalletCardFormatId, [dbo].[PalletCardFormat].PalletCardFormatDescription AS [Pallet Card Format], [dbo].[PrinterPalletCardFormatMap].DeletedDate AS [Deleted Date], [dbo].[Printer].PrinterId, [dbo].[Printer].PrinterDescription AS [Printer], [Core].[AppUser].AppUserId, [Core].[AppUser].AppUserName AS [App User], [dbo].[PrinterPalletCardFormatMap].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PrinterPalletCardFormatMap]  INNER JOIN dbo.[PalletCardFormat] ON [dbo].[PrinterPalletCardFormatMap].[PalletCardFormatId] = dbo.[PalletCardFormat].[PalletCardFormatId] INNER JOIN dbo.[Printer] ON [dbo].[PrinterPalletCardFormatMap].[PrinterId] = dbo.[Printer].[PrinterId] INNER JOIN Core.[AppUser] ON [dbo].[PrinterPalletCardFormatMap].[AppUserId] = Core.[AppUser].[AppUserId]"
            groupBySql = ""
        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If
        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Retrieves a dataset from the server based upon a the passed fetchName and the FilterArguments object
    ''' </summary>
    ''' <param name="fetchName">Name of the fetch to be run</param>
    ''' <param name="filterArgs">List of key/value pairs found by the fetch that can be processed by the client</param>
    ''' <remarks>Not Implemented for 'PrinterPalletCardFormatMap'</remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' Locally no fetch name is supported, so every call on a non-remote client throws.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CornerStone, ISystemArguments.ClientTypeIndex.Salient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                Case Else
                    Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally no method name is supported; errmsg is filled and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CornerStone, ISystemArguments.ClientTypeIndex.Salient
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
    ''' Locally no fetch name is supported; errMsg is filled and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CornerStone, ISystemArguments.ClientTypeIndex.Salient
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
#Region " Fetch generic list "
    Public Function ListAsPrinterPalletCardFormatMaps() As List(Of PrinterPalletCardFormatMap)
        ' Nothing is passed down rather than a new FilterArguments, so the constructor's default
        ' deleted-date parameter is not added for this list.
        Return Me.ListAsPrinterPalletCardFormatMaps(Nothing)
    End Function
    Private Function ListAsPrinterPalletCardFormatMaps(ByVal filterArgs As IFilterArguments) As List(Of PrinterPalletCardFormatMap)
        Dim results As New List(Of PrinterPalletCardFormatMap)
        Dim sql As String = "SELECT  PrinterPalletCardFormatMapId, PalletCardFormatId, DeletedDate, CreatedDateTime, PrinterId, AppUserId, ConcurTimeStamp FROM [dbo].[PrinterPalletCardFormatMap]"
        Dim orderBy As String = String.Empty
        Dim dat As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim obj As PrinterPalletCardFormatMap
        For Each row As DataRow In dat.Rows
            obj = New PrinterPalletCardFormatMap(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            results.Add(obj)
        Next
        Return results
    End Function
#End Region
#Region " Fetch Filtered IQueryables "

    ''' <summary>
    ''' Gets the records by the 'PalletCardFormatId' key field.  Used to populate related records.
    ''' </summary>
    ''' <returns>An IQueryable list of PrinterPalletCardFormatMap</returns>
    ''' <remarks>Calls the overloaded PrinterPalletCardFormatMaps which takes a FilterArguments parameter</remarks>
    Public Function PrinterPalletCardFormatMapsByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PrinterPalletCardFormatMap)
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        ' The deleted date is an inclusive lower bound, so records deleted at exactly that instant
        ' are included.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId("=") = value
        Return Me.PrinterPalletCardFormatMaps(filterArgs)
    End Function

    ''' <summary>
    ''' Gets the records by the 'PalletCardFormatId' key field.  Used to populate related records.
    ''' </summary>
    ''' <returns>A datatable list of PrinterPalletCardFormatMap</returns>
    ''' <remarks>Calls the overloaded ListAsDataTable which takes a FilterArguments parameter</remarks>
    Public Function ListAsDataTableByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId("=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Gets the records by the 'PalletCardFormatId' key field.  Used to populate related records.
    ''' </summary>
    ''' <returns>A generic list of PrinterPalletCardFormatMap</returns>
    ''' <remarks>Calls the overloaded ListAsPrinterPalletCardFormatMaps which takes a FilterArguments parameter</remarks>
    Public Function ListAsPrinterPalletCardFormatMapsByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PrinterPalletCardFormatMap)
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId("=") = value
        Return Me.ListAsPrinterPalletCardFormatMaps(filterArgs)
    End Function

    ''' <summary>
    ''' Gets the records by the 'PalletCardFormatId' key field.  Used to populate an outside combo
    ''' </summary>
    ''' <returns>A datatable list containing the ID field and the description fields of the table</returns>
    ''' <remarks>Calls the overloaded FetchListForComboControl which takes a FilterArguments parameter</remarks>
    Public Function FetchListForComboControlByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Gets the records by the 'DeletedDate' key field.  Used to populate related records.
    ''' </summary>
    ''' <returns>An IQueryable list of PrinterPalletCardFormatMap</returns>
    ''' <remarks>Calls the overloaded PrinterPalletCardFormatMaps which takes a FilterArguments parameter</remarks>
    Public Function PrinterPalletCardFormatMapsByDeletedDate(ByVal value As Date) As IQueryable(Of PrinterPalletCardFormatMap)
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.PrinterPalletCardFormatMaps(filterArgs)
    End Function

    ''' <summary>
    ''' Gets the records by the 'DeletedDate' key field.  Used to populate related records.
    ''' </summary>
    ''' <returns>A datatable list of PrinterPalletCardFormatMap</returns>
    ''' <remarks>Calls the overloaded ListAsDataTable which takes a FilterArguments parameter</remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Gets the records by the 'DeletedDate' key field.  Used to populate related records.
    ''' </summary>
    ''' <returns>A generic list of PrinterPalletCardFormatMap</returns>
    ''' <remarks>Calls the overloaded ListAsPrinterPalletCardFormatMaps which takes a FilterArguments parameter</remarks>
    Public Function ListAsPrinterPalletCardFormatMapsByDeletedDate(ByVal value As Date) As List(Of PrinterPalletCardFormatMap)
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsPrinterPalletCardFormatMaps(filterArgs)
    End Function

    ''' <summary>
    ''' Gets the records by the 'DeletedDate' key field.  Used to populate an outside combo
    ''' </summary>
    ''' <returns>A datatable list containing the ID field and the description fields of the table</returns>
    ''' <remarks>Calls the overloaded FetchListForComboControl which takes a FilterArguments parameter</remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Gets the records by the 'PrinterId' key field.  Used to populate related records.
    ''' </summary>
    ''' <returns>An IQueryable list of PrinterPalletCardFormatMap</returns>
    ''' <remarks>Calls the overloaded PrinterPalletCardFormatMaps which takes a FilterArguments parameter</remarks>
    Public Function PrinterPalletCardFormatMapsByPrinterId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PrinterPalletCardFormatMap)
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId("=") = value
        Return Me.PrinterPalletCardFormatMaps(filterArgs)
    End Function

    ''' <summary>
    ''' Gets the records by the 'PrinterId' key field.  Used to populate related records.
    ''' </summary>
    ''' <returns>A datatable list of PrinterPalletCardFormatMap</returns>
    ''' <remarks>Calls the overloaded ListAsDataTable which takes a FilterArguments parameter</remarks>
    Public Function ListAsDataTableByPrinterId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId("=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Gets the records by the 'PrinterId' key field.  Used to populate related records.
    ''' </summary>
    ''' <returns>A generic list of PrinterPalletCardFormatMap</returns>
    ''' <remarks>Calls the overloaded ListAsPrinterPalletCardFormatMaps which takes a FilterArguments parameter</remarks>
    Public Function ListAsPrinterPalletCardFormatMapsByPrinterId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PrinterPalletCardFormatMap)
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId("=") = value
        Return Me.ListAsPrinterPalletCardFormatMaps(filterArgs)
    End Function

    ''' <summary>
    ''' Gets the records by the 'PrinterId' key field.  Used to populate an outside combo
    ''' </summary>
    ''' <returns>A datatable list containing the ID field and the description fields of the table</returns>
    ''' <remarks>Calls the overloaded FetchListForComboControl which takes a FilterArguments parameter</remarks>
    Public Function FetchListForComboControlByPrinterId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Gets the records by the 'AppUserId' key field.  Used to populate related records.
    ''' </summary>
    ''' <returns>An IQueryable list of PrinterPalletCardFormatMap</returns>
    ''' <remarks>Calls the overloaded PrinterPalletCardFormatMaps which takes a FilterArguments parameter</remarks>
    Public Function PrinterPalletCardFormatMapsByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PrinterPalletCardFormatMap)
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId("=") = value
        Return Me.PrinterPalletCardFormatMaps(filterArgs)
    End Function

    ''' <summary>
    ''' Gets the records by the 'AppUserId' key field.  Used to populate related records.
    ''' </summary>
    ''' <returns>A datatable list of PrinterPalletCardFormatMap</returns>
    ''' <remarks>Calls the overloaded ListAsDataTable which takes a FilterArguments parameter</remarks>
    Public Function ListAsDataTableByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId("=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Gets the records by the 'AppUserId' key field.  Used to populate related records.
    ''' </summary>
    ''' <returns>A generic list of PrinterPalletCardFormatMap</returns>
    ''' <remarks>Calls the overloaded ListAsPrinterPalletCardFormatMaps which takes a FilterArguments parameter</remarks>
    Public Function ListAsPrinterPalletCardFormatMapsByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PrinterPalletCardFormatMap)
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId("=") = value
        Return Me.ListAsPrinterPalletCardFormatMaps(filterArgs)
    End Function

    ''' <summary>
    ''' Gets the records by the 'AppUserId' key field.  Used to populate an outside combo
    ''' </summary>
    ''' <returns>A datatable list containing the ID field and the description fields of the table</returns>
    ''' <remarks>Calls the overloaded FetchListForComboControl which takes a FilterArguments parameter</remarks>
    Public Function FetchListForComboControlByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region " Count Record count"

    Public Function RecordCountByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId("=") = value
        Return Me.RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows whose DeletedDate is on or after the given value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPrinterId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId("=") = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New PrinterPalletCardFormatMap.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId("=") = value
        Return Me.RecordCount(filterArgs)
    End Function


#End Region
#Region " New "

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
    ''' ClassNameAsWords feeds the error messages. UsesDeletedDate marks the class as soft-deleting
    ''' through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
    Public Overrides Function GetOpenRecordSelect() As String
        ' Must list the same columns, in the same order, as FieldNames.OpenRecordSelect and
        ' mDataTableInit.
        Return "SELECT  PrinterPalletCardFormatMapId, PalletCardFormatId, DeletedDate, CreatedDateTime, PrinterId, AppUserId, ConcurTimeStamp FROM [dbo].[PrinterPalletCardFormatMap]"
    End Function

    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A record arriving from the remote side: OldId takes its id, so a non-zero id is
            ' saved as an update of that row and 0 as an insert. RecordIsDeleted follows
            ' DeletedDate.
            If mDataRow Is Nothing Then Me.NewData()
            Data.RecordDataToDataRow(value, Me.mDataRow)
            Me.OldId = ID
            Me.mbIsNew = CType((mDataRow.Item("PrinterPalletCardFormatMapId")), Integer) = 0
            Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property


    ''' <summary>
    ''' Defaults: the key and format id are 0, DeletedDate is the empty marker, PrinterId and
    ''' AppUserId are -1, and CreatedDateTime and ConcurTimeStamp are DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Is overloaded with details of each fieldname,datatype,default. Only gets called when using dbaware.
        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn
            column = New DataColumn("PrinterPalletCardFormatMapId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))

            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)

            column = New DataColumn("PrinterId", GetType(Integer))

            ' -1 rather than 0 makes the Printer property build a blank record instead of opening
            ' one.
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn("AppUserId", GetType(Integer))

            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)


        End With
    End Sub
#End Region
    ''' <summary>
    ''' Filter criteria for this table. Every instance starts with the default deleted-date
    ''' parameter, and the index picks the comparison, for example DeletedDate("&gt;=") = d.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores the operator and returns 0 when no Id filter is set.
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PrinterPalletCardFormatMapId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PrinterPalletCardFormatMapId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PalletCardFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property PrinterId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PrinterId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PrinterId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "AppUserId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class
    ''' <summary>
    ''' ToArray's order matches mDataTableInit and the SELECT lists. Id and
    ''' PrinterPalletCardFormatMapId name the same column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PrinterPalletCardFormatMapId"
        Public Const PrinterPalletCardFormatMapId As String = "PrinterPalletCardFormatMapId"
        Public Const PalletCardFormatId As String = "PalletCardFormatId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const PrinterId As String = "PrinterId"
        Public Const AppUserId As String = "AppUserId"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PrinterPalletCardFormatMapId, PalletCardFormatId, DeletedDate, CreatedDateTime, PrinterId, AppUserId, ConcurTimeStamp FROM [dbo].[PrinterPalletCardFormatMap]"
        Public Shared Function ToArray() As String()
            Return {PrinterPalletCardFormatMapId, PalletCardFormatId, DeletedDate, CreatedDateTime, PrinterId, AppUserId, ConcurTimeStamp}
        End Function
    End Class
End Class ' PrinterPalletCardFormatMap
