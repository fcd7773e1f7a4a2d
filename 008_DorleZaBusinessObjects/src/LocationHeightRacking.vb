Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.Models
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()>
Partial Public Class LocationHeightRacking
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This is both the RackingHeight property name and its column name. GetPropertysFieldName,
    ''' DisplayMember, the save parameters and the data table column all rely on that.
    ''' </summary>
    Public Shadows Const DISPLAY_FIELDNAME As String = "RackingHeight"
    Public Const ClassNameToText As String = "Location Height Racking"
    Public Const TABLE_NAME As String = "[dbo].[LocationHeightRacking]"
#Region "Properties - Others"

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String =
    "This record has been modified by another user."

    ''' <summary>
    ''' The column is aliased for display, while the ORDER BY below uses the base column name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LocationHeightRackingId, RackingHeight As [Racking Height] FROM [dbo].[LocationHeightRacking]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY RackingHeight"

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New() ' Call the Torvovia.core.BaseBusiness class's New method
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs) ' Call the Torvovia.core.BaseBusiness class's New method
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction) ' Call the Torvovia.core.BaseBusiness class's New method
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction) ' Call the Torvovia.core.BaseBusiness class's New method
    End Sub

#End Region

#Region "NewCommon"

    ''' <summary>
    ''' Sets the friendly name used in messages such as the delete error, and marks this class as
    ''' using DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region


#Region "Properties"


    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps property names to column names for filter expressions. Only these five members are
    ''' allowed, and any other throws NotSupportedException. The DISPLAY_FIELDNAME case works only
    ''' because the property and the column share the name RackingHeight.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case NameOf([ID])
                Return "LocationHeightRackingId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ' =================================================================
    ' ToString() As String
    ' -----------------------------------------------------------------
    ' Overrides the ToString method, so this object returns something
    ' meaningful
    ' =================================================================
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ' =================================================================
    ' UniqueDescription
    ' -----------------------------------------------------------------
    ' This property returns, in a string, a concatenated series of
    ' values from the object. These values uniquely describe the object:
    ' they can be compared against a similarly structured string from
    ' other objects, to ascertain whether or not the objects are
    ' duplicates.
    ' =================================================================
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim strUniqueDescription As New StringBuilder()
            If strUniqueDescription.Length > 0 Then
                strUniqueDescription.Append(", ")
            End If
            ' The height is the only value, so two records with the same height describe
            ' themselves identically.
            strUniqueDescription.Append(RackingHeight.ToString())
            Return strUniqueDescription.ToString()
        End Get
    End Property

    ' =================================================================
    ' FindMember()
    ' -----------------------------------------------------------------
    ' The FindMember() function is used to set a 'starts-with' search
    ' used when searching an AutoCompleteTextBox control on a user
    ' interface form. Typically, the name of the object will be
    ' specified.
    ' =================================================================
    Public Overrides ReadOnly Property FindMember As String
        Get
            ' Empty, so no member is offered for a starts-with search.
            Return ""
        End Get
    End Property

    ' =================================================================
    ' PrimaryKeyFieldName()
    ' -----------------------------------------------------------------
    ' The PrimaryKeyFieldName() property is used when selecting or
    ' inserting a record from or into the database. It specifies the
    ' field name of the primary key (ID) of the specified table.
    ' =================================================================
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "LocationHeightRackingId"
        End Get
    End Property

    ' =================================================================
    ' ValueMember()
    ' -----------------------------------------------------------------
    ' The ValueMember property specifies the name of the control used
    ' to populate the selected value of a combobox. This value is often
    ' specified as 'ID', however it is sometimes "Code" when a
    ' combobox is being populated with items in a lookup table and the
    ' lookup values are codes.
    ' =================================================================
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "LocationHeightRackingId"
        End Get
    End Property

    ' =================================================================
    ' DisplayMember()
    ' -----------------------------------------------------------------
    ' The DisplayMember property specifies the text shown by a lookup
    ' combobox which relates to a column in this table.
    ' =================================================================
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ' =================================================================
    ' Readonly Property: TableName
    ' -----------------------------------------------------------------
    ' The name of the table in the database relating to this object.
    ' =================================================================
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ' =================================================================
    ' ObjectHasBeenUpdated() As Boolean
    ' -----------------------------------------------------------------
    ' Each data object has a variable - dtLastRefreshed which stores
    ' the date and time when the object was last refreshed - either on
    ' the initial creation of the object, when the data has been opened
    ' (refreshed) from the database, or when the data in this object
    ' was refreshed after saving the data using SaveRecord(). When this
    ' function is called, it compares the last refreshed date-time
    ' against the last altered date-time for the object stored in the
    ' database. If the object stored in the database was more recently
    ' refreshed, this function returns true.
    ' =================================================================
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ' =================================================================
    ' Property: ID
    ' -----------------------------------------------------------------
    ' The ID property is the primary key. It is used to uniquely
    ' identify database records.
    ' =================================================================

    Public Overrides Property ID As Object
        Get
            ' A DBNull key reads as 0, which is the value OpenRecord, DeleteRecord and the
            ' RecordData setter treat as not saved or not given.
            If IsDBNull(mDataRow.Item("LocationHeightRackingId")) Then
                Return 0
            Else
                Return mDataRow.Item("LocationHeightRackingId")
            End If
        End Get
        Set(value As Object)
            ' Both Nothing and DBNull are stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("LocationHeightRackingId") = DBNull.Value
            Else
                mDataRow.Item("LocationHeightRackingId") = value
            End If
        End Set
    End Property
#Region "Field Properties"

    <DisplayName("Racking Height")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "RackingHeight")>
    <Required(ErrorMessage:="Racking Height is required")>
    Public Property RackingHeight() As Integer
        Get
            ' A fresh row holds 0 from the column default, and ValidateRecord rejects 0.
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow.Item(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(value As DateTime)
            ' DateTime.MinValue is folded into Constants.EmptyDateValue before the comparison, so
            ' either value means not deleted. RecordIsDeleted always follows the stored date.
            If value = DateTime.MinValue Then
                value = Constants.EmptyDateValue
            End If

            Me.RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default, so the value stays DBNull until AddNew sets it or a row
            ' is loaded, and reads as MinValue meanwhile. The INSERT command does not write this
            ' column.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' An unsaved row has no timestamp yet, so this reads Nothing until the first save
            ' fills it.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#End Region

#Region "Standard Public Methods"

    ' =================================================================
    ' AddNew()
    ' -----------------------------------------------------------------
    ' This procedure should be called whenever a new user wants to
    ' enter a new record. It generates a blank datarow and clears all
    ' existing data from the object. The object is then ready to
    ' insert a new record into the database.
    ' =================================================================
    Public Overrides Sub AddNew()
        ' The flags are reset before the new row is created. CreatedDateTime is taken from the
        ' local clock, not the server's.
        mbIsNew = True ' Mark that this data row has not yet been saved to the database.
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow() ' Create a new data row.

        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ' =================================================================
    ' Clone()
    ' -----------------------------------------------------------------
    ' This procedure should be called when a user wants to create a new
    ' record similar to this one. The field values of this record are
    ' kept and the record is marked as new so that it can be saved.
    ' =================================================================
    Public Overrides Sub Clone()
        ' All other values, including DeletedDate, CreatedDateTime and ConcurTimeStamp, are kept
        ' from the source record. Zeroing the key and OldId makes the next save an insert.
        mbIsNew = True ' Mark that this data row has not yet been saved to the database.
        OldId = 0
        mDataRow.Item("LocationHeightRackingId") = 0
    End Sub

#Region "Single Record Existence"

    ' =================================================================
    ' RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    ' -----------------------------------------------------------------
    ' See if a record exists which matches the specific search
    ' criteria.
    '
    ' See if a particular record exists given the Primary Key value.
    ' =================================================================


    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull returns False without a query. CInt turns Nothing into 0 and throws on
        ' non-numeric text.
        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New FilterArguments()
        With filterArgs
            ' Cleared before Id is set, so that the lookup filters on the key alone.
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(DirectCast(filterArgs, IFilterArguments))
    End Function

#End Region

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance on the same transaction supplies an empty row with this class's
        ' column layout.
        Dim emptyDataTable As DataTable = (New LocationHeightRacking(mSysArgs, mDbTransaction)).mDataTable
        Dim emptyDataRow As DataRow = emptyDataTable.NewRow
        MyBase.InitDataRow(dataRow, emptyDataRow, FieldNames.ToArray())
    End Sub
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#Region "Open Record"

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ' =================================================================
    ' OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
    ' -----------------------------------------------------------------
    ' Opens the record specified by the object's Primary Key value.
    ' =================================================================
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        ' Nothing converts to 0 and is refused here. DBNull or non-numeric text makes CInt throw.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.PrimaryKeyNotProvided _
                    , "Unable to open record where Id has not been specified.")

        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(DirectCast(filterArgs, IFilterArguments))
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region "Save Record"

    ' =================================================================
    ' SaveRecord() As Torvovia.Interfaces.IMethodResult
    ' -----------------------------------------------------------------
    ' The SaveRecord will save the existing data to the database. It
    ' will first perform a validation by calling ValidateRecord. If
    ' invalid data exists it will not save and return the validation
    ' errors. If the record was modified by another user, it will
    ' return a status of MethodResultStatus.ConcurrentEditError.
    ' =================================================================
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim oResult As IMethodResult = New MethodResult

        ' Store whether or not a record is being saved
        ' inserted or updated before SaveData called, because
        ' the procedure will change mbIsNew to false.
        Dim eInsertOrUpdate As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eInsertOrUpdate = IObjectEvents.zalbeRexAction.InsertRecord
        Else
            eInsertOrUpdate = IObjectEvents.zalbeRexAction.UpdateRecord
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm _
                                            , ISystemArguments.ClientTypeIndex.WebService
                ' The web and web service clients hand the save to the data provider. Validation,
                ' the concurrency check and the audit then happen there, not in this method.
                Dim saveResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eInsertOrUpdate, Me.ID)
                    End If
                    saveResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return saveResult
            Case Else
                ' This is reset on every local save, so it is True only when this save hit a
                ' concurrent edit.
                Me.ReOpenRequired = False

                ' ====================
                ' Validate: All validation OK ?
                ' -----------------------------
                Dim colErrs As List(Of IValidateRecordResult) = Me.ValidateRecord()


                ' Additional data validation tests which use the database to test
                ' values compared with other existing (valid) data.
                ValidateRecordUsingDatabase(colErrs)

                If colErrs.Count > 0 Then
                    Return New MethodResult(colErrs)
                End If

                ' Don't perform any updates if no data has changed
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' ====================
                    ' Update record: Create SQL command and store arguments in database
                    ' -----------------------------------------------------------------
                    Dim cmdCustomer As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' A row count of 0 means the UPDATE found no row with both this key and this
                    ' timestamp. ReOpenRequired tells the caller the record must be reloaded
                    ' before another save can succeed.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdCustomer) = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrentEditError)
                    End If

                    ' ====================
                    ' Update record: Update in-memory updated dataTable values with new values where changed
                    ' --------------------------------------------------------------------------------------
                    If mbIsNew Then
                        ' A new key is read only on insert. On update, ReturnId just echoes
                        ' WhereId.
                        mDataRow("LocationHeightRackingId") = CInt(mDb.GetParameterValue(cmdCustomer, "ReturnId"))
                    End If


                    If "ConcurTimeStamp".Length > 0 Then
                        ' The new timestamp from the output parameter replaces the one in memory.
                        ' Without this, the next update on the same object would carry a stale
                        ' timestamp, match no row and fail as a concurrent edit.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmdCustomer, "ConcurTimeStamp")
                    End If

                    ' Runs while the row still carries its pending changes, before AcceptChanges
                    ' marks it unchanged.
                    SaveRecordAudit(eInsertOrUpdate)

                    mDataRow.AcceptChanges()

                    ' ===================================================
                    ' Broadcast message to subscribers advising saved
                    ' ---------------------------------------------------
                    If broadCastEvents Then
                        Me.Broadcast(eInsertOrUpdate, Me.ID)
                    End If

                    ' ====================
                    ' Success: Return ID
                    ' ------------------
                    OldId = Me.ID ' Store the new Primary Key value 
                    mbIsNew = False ' No longer considered to be a new object
                    oResult.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Exceptions come back as a result rather than being thrown. mbIsNew and OldId
                    ' keep their values from before the save.
                    oResult = New MethodResult("Error Saving Location Height Racking", ex)
                End Try
                Return oResult
        End Select
    End Function

#End Region

#Region "Save Selected Checklist Data"

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, ByVal parentObjectTypeName As String, parentId As Object, ByVal checkedValues() As Object _
        , ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Dim iParentId As Integer

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm _
                                            , ISystemArguments.ClientTypeIndex.WebService
                Dim saveResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveResult.ErrorMessage) Then
                    saveResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return saveResult
            Case Else
                ' 1. Go through all the checked records
                ' -------------------------------------
                iParentId = CInt(parentId)
#Disable Warning BC42016 ' Conversion from 'Object' to 'Integer' may be null.
                Dim filterArgs = New FilterArguments()
                With filterArgs

                    For iche = 0 To checkedValues.Length - 1
                        Dim iId As Integer = CInt(checkedValues(iche))

                        .ClearFilterParameters()
                        .Id = iId
                        If Not RecordExists(filterArgs) Then
                            Me.AddNew()

                            Dim resultSave As IMethodResult = Me.SaveRecord(False)

                            ' The first failing save returns at once and the remaining items are
                            ' skipped. Items already saved in this call stay saved unless the
                            ' surrounding transaction is rolled back.
                            If resultSave.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return resultSave
                            End If
                        End If
                    Next

                    For iChe = 0 To unCheckedValues.Length - 1
                        Dim iId As Integer = CInt(unCheckedValues(iChe))
                        .ClearFilterParameters()
                        .Id = iId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the method returns,
                            ' so it also applies to later deletes made through the same object.
                            EnforceDelete = True
                            Dim resultDelete As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If resultDelete.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return resultDelete
                            End If
                        End If

                    Next
#Enable Warning BC42016 ' Conversion from 'Object' to 'Integer' may be null.
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

#End Region
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#Region "Save: Create Sql Command"

    ' =================================================================
    ' SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
    ' -----------------------------------------------------------------
    ' Dynamically creates the SQL command used for saving this class's
    ' data into the database, and it also adds the required parameters
    ' and specifies types for these parameters. The SQL looks different
    ' if the record is new and receives an INSERT SQL command. If the
    ' record is not new, it receives an UPDATE SQL command.
    ' =================================================================
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        ' The INSERT or UPDATE text is chosen from mbIsNew, but the timestamp direction is chosen
        ' from bIsInsert. Callers must pass bIsInsert equal to mbIsNew, as SaveRecord does, or the
        ' timestamp parameter will not fit the SQL.
        Dim dbCommand As DbCommand

        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim strSql As New StringBuilder()
        With strSql
            .Append("INSERT INTO [dbo].[LocationHeightRacking](")
            .Append(DISPLAY_FIELDNAME)

            .Append(", DeletedDate")
            .Append(") VALUES(")
            ' These parameter names are literal text and must match the names given in
            ' SaveRecordDbCommandCreateAddParameters. Renaming DISPLAY_FIELDNAME would break the
            ' insert without changing this text.
            .Append(" @RackingHeight")
            .Append(", @DeletedDate")
            ' SCOPE_IDENTITY returns the identity generated in this batch's scope, so identities
            ' inserted by triggers are not picked up. The same statement reads the
            ' database-generated timestamp, so one round trip returns both outputs.
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationHeightRacking] WHERE LocationHeightRackingId= SCOPE_IDENTITY()")

        End With
        Return myDb.GetSqlStringCommand(strSql.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        Dim strSql As New StringBuilder()
        With strSql

            .Append("UPDATE [dbo].[LocationHeightRacking] SET ")
            .Append(SaveRecordUpdateSQLGet())

            ' The WHERE clause matches on both the key and the timestamp loaded with the record.
            ' If another user saved in between, no row matches and ExecuteNonQuery returns 0,
            ' which SaveRecord reports as a concurrent edit. The SELECT that follows reads the
            ' row's current timestamp by key alone, but SaveRecord returns at the row-count check
            ' before reading it.
            .Append(" WHERE LocationHeightRackingId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
            .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationHeightRacking] WHERE LocationHeightRackingId=@WhereId")
        End With

        Dim dbCommand = myDb.GetSqlStringCommand(strSql.ToString())
        ' The update targets OldId rather than the ID column. OldId must hold the key the record
        ' was loaded or last saved with, otherwise the update matches no row and reports a
        ' concurrent edit.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
        Return dbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, RackingHeight)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The cast needs the command to be a SqlCommand, so this only works against a SQL Server
        ' database. On insert the parameter only receives the new timestamp. On update it also
        ' carries the loaded timestamp into the WHERE clause.
        Dim concurIdParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurIdParameter.Direction = ParameterDirection.Output
        Else
            concurIdParameter.Direction = ParameterDirection.InputOutput
            concurIdParameter.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "Save: Validate Custom Code"
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim colErrs As New List(Of IValidateRecordResult)
        ' Only zero is rejected. Negative heights pass this check.
        If RackingHeight = 0 Then
            colErrs.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Racking Height must be specified."))
        End If
        Return colErrs
    End Function
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' This is an early check, made before the write. Changes made between this check and the
        ' UPDATE are still caught by the timestamp in the UPDATE's WHERE clause.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

#End Region

#Region "Save: Check Modified"
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(DirectCast(filterArgs, IFilterArguments))
    End Function

#End Region

#Region "Delete Record"


    ' =================================================================
    ' DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) _
    '               As IMethodResult
    ' -----------------------------------------------------------------
    ' This procedure deletes the record
    ' =================================================================

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero. A Long zero or the string "0" passes this
        ' check, and Nothing throws a NullReferenceException here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.PrimaryKeyNotProvided,
                "Unable to delete " & ClassNameAsWords & " & record where LocationHeightRackingId has not been specified.")
        End If

        Dim oResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm _
                                            , ISystemArguments.ClientTypeIndex.WebService
                oResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, oResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If
                    oResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return oResult
            Case Else

                Try
                    ' ===================================================
                    ' Can open record ?
                    ' ---------------------------------------------------
                    oResult = OpenRecord(value)

                    ' ===================================================
                    '   Filter: Ensure the delete date is not in the future.
                    ' ---------------------------------------------------
                    If oResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return oResult
                    End If

                    ' ===================================================
                    ' Can delete record ?
                    ' ---------------------------------------------------

                    oResult = DeleteRecordOK(value, True)
                    If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return oResult
                    End If

                    ' DeleteChildren runs before the parent delete, so a failure there leaves the
                    ' parent row in place.
                    oResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return oResult
                    End If

                    ' Create a filter which specifies the primary key.
                    Dim filterArgs As New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With

                    ' Delete the record
                    Using dbCommand = CreateDeleteDbCommand(DirectCast(filterArgs, IFilterArguments))
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    ' Mark as deleted, so events can be called when unlocking
                    RecordIsDeleted = True

                    ' Audit deletion
                    DeleteRecordAudit()

                    ' ===================================================
                    ' Broadcast message to subscribers advising deletion
                    ' ---------------------------------------------------
                    If broadCastEvents Then
                        ' The broadcast carries the key that was passed in, not Me.ID.
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' A SqlException carrying this Number gets its message rewritten by the
                    ' foreign-key message builder. Every other exception gets the generic delete
                    ' message.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Location Height Racking' Record: " & ex.Message, ex)
                    End If

                End Try

        End Select
    End Function

#Region "Delete Record: Record Can Be Deleted Or Not OK"

    ' =================================================================
    ' DeleteRecordOK() As IMethodResult
    ' -----------------------------------------------------------------
    ' This procedure checks whether or not a record can be deleted.
    ' =================================================================

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim oResult As New MethodResult(IMethodResult.MethodResultStatus.PrimaryKeyNotProvided)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm _
                                            , ISystemArguments.ClientTypeIndex.WebService
                ' On failure the web branch reports PrimaryKeyNotProvided, with the provider's
                ' error and warning text in the result.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oResult.ErrorMessage, oResult.WarningMessage, ignoreWarnings) Then
                    oResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oResult.Result = IMethodResult.MethodResultStatus.PrimaryKeyNotProvided
                End If
                Return oResult
            Case Else
                Dim strRecordNameFriendly As String = Me.ClassNameAsWords

                If Len(oResult.ErrorMessage) > 0 Then
                    Return oResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(oResult.WarningMessage) > 0 Then
                    Return oResult
                Else
                    oResult.Result = IMethodResult.MethodResultStatus.Success
                    Return oResult
                End If

        End Select
    End Function

#End Region

#Region "Delete Record: Delete Records using Array of Ids, and FilterArgs"

    ' =================================================================
    ' DeleteRecordsByIds(ByVal ids() As Object, ...) As IMethodResult
    ' -----------------------------------------------------------------
    ' This is called when the user selects multiple records and then
    ' deletes them.
    ' =================================================================
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New LocationHeightRacking(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ' =================================================================
    ' DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
    ' -----------------------------------------------------------------
    ' Deletes all records using an unfiltered set of filter arguments.
    ' =================================================================
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FilterArguments()
        ' The filter is not cleared, so the default DeletedDate parameter added by the constructor
        ' limits which records are deleted.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#End Region

#End Region


#Region "DeleteChildren"

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' This procedure is used to delete all child records before deleting the parent record.
        ' This cannot be undone.

        Try

            ' No child tables are deleted here, so this always returns Success.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Location Height Racking", ex)
        End Try

    End Function
#End Region

#Region "Helper functions used to support Delete"

    ' =================================================================
    ' GetDeleteFilterArguments() As LocationHeightRacking.FilterArguments
    ' -----------------------------------------------------------------
    ' This procedure returns a filterargs object which sets the delete
    ' condition parameters.
    ' =================================================================
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' If enforce deletion is in operation, then we are going to
        ' delete everything satisfying the basic filter criteria.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function


#End Region

#Region "Reactivate Record"

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        'ReActivate all records where Deleted Date is within 1 minute of the parent's Deleted date
        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance is loaded and saved, so this object's row and flags are not changed
        ' by the reactivation.
        Dim objLocationHeightRackingId As New LocationHeightRacking(mSysArgs, mDbTransaction)

        Dim result As IMethodResult = objLocationHeightRackingId.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            ' Reactivation reports failure by throwing ApplicationException, not by returning a
            ' result.
            Throw New System.ApplicationException(result.ErrorMessage)
        End If
        ' Passes the deleted date minus one minute to the child reactivation. For example, a
        ' record deleted at 10:30:00 passes 10:29:00.
        Dim dtOrigDeleteDate As Date = objLocationHeightRackingId.DeletedDate.AddMinutes(-1)

        objLocationHeightRackingId.DeletedDate = Constants.EmptyDateValue
        result = objLocationHeightRackingId.SaveRecord()

        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(result.ErrorMessage)
        ReActivateChildRecords(value, dtOrigDeleteDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)

    End Sub

#End Region

#Region "LocationHeightRackings As IQueryable(Of LocationHeightRacking)"

    Public Function LocationHeightRackings() As IQueryable(Of LocationHeightRacking)
        Return LocationHeightRackings(New FilterArguments())
    End Function

    Private Function LocationHeightRackings(ByVal filterArgs As IFilterArguments) As IQueryable(Of LocationHeightRacking)
        Dim colRecords As New List(Of LocationHeightRacking)
        Dim dtbRows As DataTable
        Dim objRecord As LocationHeightRacking

        Dim strSql As String = "SELECT  LocationHeightRackingId, RackingHeight, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationHeightRacking]"
        ' With an empty order-by, the row order is whatever the database returns.
        Dim strOrderBy As String = String.Empty

        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strOrderBy)
            dtbRows = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dataRow As DataRow In dtbRows.Rows
            objRecord = New LocationHeightRacking(mSysArgs, mDbTransaction)
            objRecord.OpenRecordByDataRow(dataRow)
            colRecords.Add(objRecord)
        Next

        ' The rows are read into memory first. Queries against the returned IQueryable run in
        ' memory and do not reach SQL.
        Return colRecords.ToArray.AsQueryable()
    End Function

#End Region

#Region "Standard List Methods : ListAsDataTable(), FetchListForComboControl(), FetchList(), FetchDataSet(), PerformGenericOperation(), FetchListTestUnique()"

#Region "Standard List Methods : ListAsDataTable"


    ' =================================================================
    ' ListAsDataTable() As System.Data.DataTable
    ' -----------------------------------------------------------------
    ' Selects a list of generic object records from the database and
    ' returns them in the form of a DataTable object, specifying the
    ' fields listed in the LIST_SQL string.
    ' =================================================================
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())   'Non specific filter arguments
    End Function

    ' =================================================================
    ' ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
    ' -----------------------------------------------------------------
    ' Selects a list of generic object records from the database and
    ' returns them in the form of a DataTable object, specifying the
    ' fields listed in the LIST_SQL string.
    ' =================================================================

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm _
                                            , ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim strSql As String ' This stores the SQL string
                Dim strOrderBy As String
                Dim strOptionalClauses As String
                Dim strWhere As String
                ' Only an empty OptionalStringArgument is supported, and anything else throws.
                ' Nothing also takes this branch, because in Visual Basic Nothing equals "" when
                ' compared as a string.
                Select Case filterArgs.OptionalStringArgument

                    Case ""
                        strSql = LIST_SQL
                        strOrderBy = LIST_SQL_ORDER_BY
                        strOptionalClauses = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                ' ====================
                ' Create the command object
                ' -------------------------

                Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb _
                     , mDbTransaction _
                     , filterArgs _
                     , strSql _
                     , strWhere _
                     , strOrderBy _
                     , strOptionalClauses)

                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
    End Function

#End Region

#Region "Standard List Methods : FetchListForComboControl"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim strFields As String
        Dim strFrom As String
        Dim strOrderBy As String
        Dim strSql As String ' This stores the SQL string

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strFields = ""
                strOrderBy = ""
                strSql = "SELECT  [dbo].[LocationHeightRacking].LocationHeightRackingId As [ID], [dbo].[LocationHeightRacking].RackingHeight AS [Racking Height] FROM [dbo].[LocationHeightRacking]"
                strOrderBy = " ORDER BY [dbo].[LocationHeightRacking].RackingHeight ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' strFrom receives the WHERE clause built from filterArgs.
        strFrom = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Now call FetchListForComboControl
        Return FetchListForComboControl(filterArgs, strSql, strFrom, strOrderBy, strFields)

    End Function

    ''' <summary>
    ''' Tests whether the given row is unique within the given datatable,
    ''' using the mapped unique test fields of this class.
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Starts empty; GetMappedFieldNames supplies the fields the uniqueness test compares.
        Dim arrTestFields As String() = {}

        arrTestFields = GetMappedFieldNames(arrTestFields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, arrTestFields)
    End Function

#End Region

#Region "Standard List Methods : FetchList"

    ' =================================================================
    ' FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
    ' -----------------------------------------------------------------
    ' This procedure selects a list of records which are to be
    ' displayed in a screen grid-type control - like a web table
    ' control or a datagrid or listview control.
    ' The list returned must contain 'ID' and 'Description' fields
    ' (with a return type of DataTable or SortableBindingList) to be used
    ' by the the web page loader.
    ' =================================================================
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim strOrderBy As String = String.Empty
        Return FetchList(filterArgs, strOrderBy)
    End Function

    ' =================================================================
    ' FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments _
    ' -----------------------------------------------------------------
    ' This procedure selects a list of records which are to be
    ' displayed in a screen grid-type control - like a web table
    ' control or a datagrid or listview control.
    ' The list returned must contain 'ID' and 'Description' fields
    ' (with a return type of DataTable or SortableBindingList) to be used
    ' by the the web page loader.
    ' =================================================================
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' Only this overload replaces a missing filter with a default one. The other list methods
        ' use filterArgs as given.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If
        Dim strSelectFields As String
        Dim strFrom As String
        Dim strWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The FROM clause is part of this text, and the trailing space lets the WHERE
                ' clause be appended directly.
                strSelectFields = "SELECT [dbo].[LocationHeightRacking].LocationHeightRackingId AS [ID], [dbo].[LocationHeightRacking].RackingHeight AS [Racking Height], [dbo].[LocationHeightRacking].DeletedDate AS [Deleted Date], [dbo].[LocationHeightRacking].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[LocationHeightRacking] "
                strFrom = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strSelectFields, strWhere, orderBySql, strFrom)
    End Function

#End Region

#Region "Standard List Methods : FetchDataset"
    ' =================================================================
    ' FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
    ' -----------------------------------------------------------------
    ' Separate procedures may need to be written for fetching datasets 
    ' for different client screen forms or controls.
    '
    ' All code execution for this procedure should be contained within
    ' the class as the Dynamic proxy class does not handle the specialist
    ' datareading required for this function.
    ' =================================================================
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' Locally there are no fetch names, so every name throws. Only the web and web service
        ' clients can return a data set, through the provider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm _
                                                , ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName

                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

#End Region

#Region "Standard List Methods : PerformGenericOperation"

    ' =================================================================
    ' PerformGenericOperation(methodName As String, szData As String _
    '        , ByRef errmsg As String) As Boolean
    ' -----------------------------------------------------------------
    ' Separate procedures may need to be written for calling webservices
    ' or locally on different client screen forms or controls.
    '
    ' All code execution for this procedure should be contained within
    ' the class as the Dynamic proxy class does not handle the specialist
    ' datareading required for this function.
    ' =================================================================
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm _
                                                , ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' Locally no method names are handled, so the result is always False with errmsg
                ' set.
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ' =================================================================
    ' PerformGenericOperation(ByVal fetchName As String, _
    '        ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    ' -----------------------------------------------------------------
    ' Separate procedures may need to be written for calling webservices
    ' or locally on different client screen forms or controls.
    ' =================================================================
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, _
    ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm _
                                                , ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' Locally no fetch names are handled, so the result is always False with errMsg
                ' set.
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#End Region

#Region "Standard Public List Methods : ListAsLocationHeightRackings() As List(Of LocationHeightRacking) and Overloaded variants"

    Public Function ListAsLocationHeightRackings() As List(Of LocationHeightRacking)
        ' Nothing is passed as the filter, so unlike LocationHeightRackings() no default
        ' DeletedDate parameter is applied.
        Return ListAsLocationHeightRackings(Nothing)
    End Function

    Private Function ListAsLocationHeightRackings(ByVal filterArgs As IFilterArguments) As List(Of LocationHeightRacking)

        Dim dtbReturn As New List(Of LocationHeightRacking)
        Dim colRecords As DataTable
        Dim objRecord As LocationHeightRacking
        Dim strSql As String = "SELECT  LocationHeightRackingId, RackingHeight, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationHeightRacking]"

        Dim strOrderBy As String = String.Empty

        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strOrderBy)
            colRecords = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dataRow As DataRow In colRecords.Rows
            objRecord = New LocationHeightRacking(mSysArgs, mDbTransaction)
            objRecord.OpenRecordByDataRow(dataRow)
            dtbReturn.Add(objRecord)
        Next

        Return dtbReturn
    End Function

#End Region

#Region "Standard ListBy Methods : e.g. ListAsDataTableByDeletedDate()"


    Public Function LocationHeightRackingsByDeletedDate(ByVal value As DateTime) As IQueryable(Of LocationHeightRacking)
        Dim filterArgs = New FilterArguments()
        ' Returns records whose DeletedDate is on or after value. The default DeletedDate
        ' parameter from the constructor is still present alongside it.
        filterArgs.DeletedDate(">=") = value
        Return LocationHeightRackings(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs = New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLocationHeightRackingsByDeletedDate(ByVal value As DateTime) As List(Of LocationHeightRacking)
        Dim filterArgs = New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsLocationHeightRackings(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs = New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs = New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "GetOpenRecordSelect"
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  LocationHeightRackingId, RackingHeight, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationHeightRacking]"
    End Function
#End Region

#Region "DataRowToRecordData"
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A blank row is created first so that there is a row to copy the incoming values
            ' into.
            If mDataRow Is Nothing Then
                Me.NewData()
            End If

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' OldId, mbIsNew and RecordIsDeleted are all derived from the data just copied in, so
            ' they must come after RecordDataToDataRow. A key of 0 marks the record as new, and
            ' any DeletedDate other than the empty date marks it deleted.
            OldId = ID
            mbIsNew = CInt(mDataRow.Item("LocationHeightRackingId")) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue

        End Set
    End Property
#End Region

#Region "mDataTableInit"
    ''' <summary>
    ''' The column names must match the SQL text and FieldNames. The defaults give a fresh row a key
    ''' of 0, a height of 0 and the empty deleted date.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim Column As DataColumn
            Column = New DataColumn("LocationHeightRackingId", GetType(System.Int32))
            Column.DefaultValue = 0
            .Columns.Add(Column)
            Column = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            Column.DefaultValue = 0
            .Columns.Add(Column)
            Column = New DataColumn("DeletedDate", GetType(System.DateTime))
            Column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(Column)
            Column = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(Column)
            Column = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            Column.DefaultValue = Nothing
            .Columns.Add(Column)
        End With
    End Sub

#End Region

#Region "FilterArguments Class"

    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Sub New()
            MyBase.New() ' Call the Torvovia.core.BaseFilterArguments class's New method
            ' Every new FilterArguments starts with a default DeletedDate parameter. Code that
            ' filters by key clears it first with ClearFilterParameters.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        '
        ' Filter: LocationHeightRackingId 
        ' -----------------------------------------------------------------


        Public Shadows Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "LocationHeightRackingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "LocationHeightRackingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property RackingHeight(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property


        '
        ' Filter: DeletedDate 
        ' -----------------------------------------------------------------
        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        '
        ' Filter: CreatedDateTime
        ' -----------------------------------------------------------------
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        '
        ' Filter: ConcurTimeStamp
        ' -----------------------------------------------------------------
        Public Shadows Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                ' The typed Nothing makes the default value a Byte array.
                Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "Field Names Class"

    ''' <summary>
    ''' Id and LocationHeightRackingId name the same column. ToArray lists the columns in the same
    ''' order as mDataTableInit and OpenRecordSelect.
    ''' </summary>
    Public Class FieldNames
        Public Const Id = "LocationHeightRackingId"
        Public Const LocationHeightRackingId = "LocationHeightRackingId"
        Public Const RackingHeight = DISPLAY_FIELDNAME
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"

        ''' <summary>
        ''' Must stay in step with GetOpenRecordSelect and the SELECT text in the list methods.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  LocationHeightRackingId, RackingHeight, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationHeightRacking]"

        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.LocationHeightRackingId _
                    , DISPLAY_FIELDNAME _
                    , FieldNames.DeletedDate _
                    , FieldNames.CreatedDateTime _
                    , FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region

End Class
