' Wraps one row of the [dbo].[OrderType] table as a business object: the row lives in the base
' class's mDataRow, the typed properties read and write its columns, and the methods build the SQL
' that loads, lists, saves and deletes such rows through the Enterprise Library Database object.
' For WebApp and WebService clients, saving, deleting, listing and the generic operations are
' handed to mSysArgs.DalvaVanProvider before any SQL is built. Other clients run the SQL directly
' inside mDbTransaction. A save first validates the fields, then checks the database for duplicate
' descriptions and a stale concurrency timestamp, and then runs an INSERT or UPDATE whose output
' parameters write the new ID and timestamp back into the row. Deletion is refused while Order
' records still use the type, and reactivation clears DeletedDate and then reactivates the linked
' Orders.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()> _
Public Class OrderType
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Class Constants "
    Public Const DISPLAY_FIELDNAME As String = "OrderTypeDescription"

    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords. DeleteRecordOK uses it to build its error
    ''' text, so a blocked delete reads "Order Type is currently assigned to ...".
    ''' </summary>
    Public Const ClassNameToText As String = "Order Type"
    ''' <summary>
    ''' The bracketed table name is used in every SQL string built here, in the RadPropertyKey
    ''' attributes and in each FilterArguments call. The filters and the attributes are keyed on
    ''' this exact text.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[OrderType]"
    Public Const STOCKSUPPMENT As Integer = 15 ' value not given by any caller
    ''' <summary>
    ''' ListAsDataTable uses this base query when OptionalStringArgument is empty. The description
    ''' column is aliased, so the returned DataTable column is named "Order Type Description" and
    ''' not OrderTypeDescription.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OrderTypeID, OrderTypeDescription As [Order Type Description] FROM [dbo].[OrderType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OrderTypeDescription"
    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message under the ConcurTimeStamp field when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region " Private Variables "
    Public SkipDbUniquesness As Boolean
#End Region

#Region " Shared Methods "
    ''' <summary>
    ''' The nested FilterArguments type is returned, so its constructor has already added the
    ''' default DeletedDate parameter when the caller receives it.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Obfuscation-safe access to property name for field references in filter expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' Maps the name of the property that the MemberInfo points to onto the database column
        ' used in filter expressions. For example, the member ID maps to "OrderTypeID", and GlCode
        ' maps to "GLCode", whose casing differs. The other supported names map to themselves.
        Select Case m.Name
            Case "ID"
                Return "OrderTypeID"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "GlCode"
                Return "GLCode"
            Case Else
                ' Any other property, such as Orders or UniqueDescription, cannot be used in a
                ' filter and raises NotSupportedException, with the property name in the message.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#End Region

#Region " Overridable Class Properties "
    ''' <summary>
    ''' Returning False turns off the base class's generic UI for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region " Class Properties "

    ''' <summary>
    ''' List and combo bindings that call ToString show the description, not a type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is new and empty, so the separator is never appended and the result is
            ' the description alone. For example, the description "Stock" gives "Stock".
            With New System.Text.StringBuilder
                If .Length > 0 Then .Append(", ")
                .Append(OrderTypeDescription)
                Return .ToString
            End With
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name OrderTypeID, while DisplayMember and
    ''' FindMember name the description column, so combos hold the ID and show the text.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "OrderTypeID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "OrderTypeID"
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
            ' Passes through to the base value; the override adds no fields of its own.
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

#Region " Table Column Properties "

    Public Overrides Property ID() As Object
        Get
            ' A DBNull ID is reported as the Integer 0, the same value a new row gets from its
            ' column default. OpenRecord and DeleteRecord treat 0 as "no record".
            If IsDBNull(mDataRow("OrderTypeID")) Then
                Return 0
            Else
                Return mDataRow("OrderTypeID")
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull. Any other value is stored as given and
            ' converted by the Integer column.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("OrderTypeID") = DBNull.Value
            Else
                mDataRow("OrderTypeID") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The StringLength and Required attributes are only metadata for UI and validation frameworks.
    ''' ValidateRecord checks only for empty text and never checks the 50-character limit.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "OrderTypeDescription"), DisplayName("Description"), StringLength(50), Required(ErrorMessage:="Description is required")>
    Public Property OrderTypeDescription() As String
        Get
            ' Assumes the column is not DBNull. New rows start with "" from the default in
            ' mDataTableInit.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Leading and trailing spaces are removed before storing, so " Retail " is saved as
            ' "Retail". The VB Trim function turns Nothing into "", so the column never receives
            ' Nothing.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' An unset Date (Date.MinValue) is normalised to EmptyDateValue, so both mean "not
            ' deleted". RecordIsDeleted is then set from the same comparison, which keeps the flag
            ' in step with the column.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' AddNew sets this value in memory only. The INSERT built in CreateInsertDbCommand does not
    ''' include this column.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                ' Returns Nothing, which a Date receives as Date.MinValue, when the column holds
                ' DBNull, as it does for a row built from mDataTableInit without AddNew.
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the row version that the UPDATE compares in its WHERE clause. After each successful
    ''' save, SaveRecord replaces it with the value the database returns.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), DisplayName("Concur Time Stamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A column default of Nothing is stored by DataColumn as DBNull, so a fresh row
            ' reports Nothing here.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored trimmed like the description. ValidateRecord rejects an empty value before any SQL
    ''' runs.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "GLCode"), DisplayName("GL Code"), StringLength(50), Required(ErrorMessage:="GL Code is required")>
    Public Property GlCode() As String
        Get
            Return CStr(mDataRow("GLCode"))
        End Get
        Set(ByVal value As String)
            mDataRow("GLCode") = Trim(value)
        End Set
    End Property

#End Region

#Region " Children "
    ''' <summary>
    ''' Each read builds a new Order on the same system arguments and transaction and queries again.
    ''' The result is not cached, so repeated reads hit the database each time.
    ''' </summary>
    Public ReadOnly Property Orders As System.Collections.Generic.List(Of Order)
        Get
            Dim myChild As New Order(Me.mSysArgs, Me.mDbTransaction)
            ' Passes this record's ID and its CreatedDateTime as the two arguments to the Order
            ' lookup.
            Return myChild.ListAsOrdersByOrderTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Resets the object to an unsaved record. mbIsNew routes the next save to the INSERT, and
    ''' OldId 0 is only used by the UPDATE path.
    ''' </summary>
    Public Overrides Sub AddNew()

        Me.mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False

        ' A fresh row takes the column defaults from mDataTableInit: ID 0, empty strings and
        ' EmptyDateValue. The next two lines add a creation time and an explicit not-deleted date.
        Me.mDataRow = CreateDataRow()
        Me.mDataRow("CreatedDateTime") = Date.Now
        Me.mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every field value but marks the object as new with ID 0, so the next SaveRecord
    ''' inserts a copy. The copied ConcurTimeStamp does no harm, because the insert treats that
    ''' parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()

        Me.mbIsNew = True
        Me.OldId = 0
        mDataRow.Item("OrderTypeID") = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means there is nothing to look for and returns False without a query. Any other value
    ''' is converted with CInt and used as an Id filter, which also carries the constructor's
    ''' default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Builds a template row from a fresh OrderType's table, so it has the defaults set in
    ''' mDataTableInit. The template and the full column list from FieldNames are passed to the base
    ''' overload, which fills the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim myDataRow As DataRow = New OrderType(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, myDataRow, FieldNames.ToArray)
    End Sub


    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Fixes the base method's generic type to Integer, matching the OrderTypeID column.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Attempts to open a record based on the specified field/value parameters.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Nothing and 0 both convert to 0 and fail here without a query. A value that CInt cannot
        ' convert throws InvalidCastException instead of returning a failed result.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        ' Opening always goes through a FilterArguments, so the constructor's default DeletedDate
        ' parameter is part of the lookup as well as the Id.
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Opens the first match on an exact description, compared with the = operator, through the
    ''' same filter path as OpenRecord.
    ''' </summary>
    Public Function OpenRecordByOrderTypeDescription(ByVal orderTypeDescription As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .OrderTypeDescription("=") = orderTypeDescription
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Returns whether any row, under the default DeletedDate parameter, has exactly this
    ''' description.
    ''' </summary>
    Public Function RecordExistsForOrderTypeDescription(ByVal orderTypeDescription As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .OrderTypeDescription("=") = orderTypeDescription
        End With
        Return RecordExists(args)
    End Function

    ''' <summary>
    ''' Passes through to the base, which decides how this overload reaches the broadcasting
    ''' overload.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' Saves through the data provider for web clients. Otherwise it validates, writes with INSERT
    ''' or UPDATE, audits, accepts the changes and optionally broadcasts. Every outcome is returned
    ''' as an IMethodResult, and exceptions from the write are caught and wrapped.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim myMeth As IMethodResult = New MethodResult
        Dim zalbeRexAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        ' The action is chosen before the write, because mbIsNew is cleared at the end of a
        ' successful save and the audit and broadcast still need to know whether the row was
        ' created.
        If mbIsNew Then
            zalbeRexAction = zalbeRexAction.Created
        Else
            zalbeRexAction = zalbeRexAction.Updated
        End If
        ' For web clients the provider does the whole save, and no local validation, change check
        ' or audit runs. Only the broadcast is done here, and only when the provider reports
        ' success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApp, ISystemArguments.ClientTypeIndex.WebService
                Dim myResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, ID)
                    myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataProviderFailed
                End If
                Return myResult
        End Select
        ' Cleared on every local save; only the zero-rows-affected branch below sets it again to
        ' tell the caller to reload.
        ReOpenRequired = False
        ' Field checks run first and the database checks add to the same list. All problems are
        ' returned together, and nothing is written while any error exists.
        Dim entityErrors = Me.ValidateRecord
        ValidateRecordUsingDatabase(entityErrors)
        If entityErrors.Count > 0 Then
            Return New MethodResult(entityErrors)
        End If

        ' When no column has changed, the save reports success without running SQL, writing an
        ' audit entry or broadcasting.
        If Not HasChanges Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If

        Try
            ' The SQL used is the INSERT or UPDATE from SaveRecordDbCommandCreate, with the
            ' parameters from SaveRecordDbCommandCreateAddParameters.
            Dim dbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' The UPDATE matches on both OldId and the stored timestamp, so zero rows means the
            ' row was changed or removed since it was read. The caller gets NoRecordsEffected and
            ' ReOpenRequired is set.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.NoRecordsEffected)
            End If

            If mbIsNew Then
                ' The insert batch sets ReturnId from SCOPE_IDENTITY(), so the new key is copied
                ' into the row before the audit and the broadcast use ID.
                mDataRow("OrderTypeID") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
            End If

            If "ConcurTimeStamp".Length > 0 Then
                ' The new row version returned by the batch is stored, so the next UPDATE's WHERE
                ' clause matches the row as it now stands.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
            End If

            ' Runs while the row still holds both its original and proposed values; AcceptChanges
            ' below discards the originals.
            Me.SaveRecordAudit(zalbeRexAction)

            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(zalbeRexAction, ID)

            ' From here on, OldId supplies @WhereId, so a later UPDATE targets the row that was
            ' just saved, and mbIsNew is cleared so that update is chosen.
            Me.OldId = Me.ID
            mbIsNew = False
            myMeth.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' Any failure from building or running the command is wrapped with the "Error Saving
            ' Order Type" text. The flags set earlier in the method stay as they were, so a retry
            ' is handled the same way.
            myMeth = New MethodResult("Error Saving Order Type", ex)
        End Try
        Return myMeth

    End Function

    ''' <summary>
    ''' Web clients hand the whole call to the provider. Locally, checked values may add records and
    ''' unchecked values remove existing ones, and the first failed step ends the call with that
    ''' step's result.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApp, ISystemArguments.ClientTypeIndex.WebService
                Dim myResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myResult.ErrorMessage) Then
                    myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataProviderFailed
                End If
                Return myResult
        End Select

        Dim mySysId As Integer = CInt(parentId)
        Dim myFilterArgs As New FilterArguments
        Dim i As Integer
        With myFilterArgs
            ' For each checked value the filter is cleared and tested with RecordExists. When
            ' nothing is found, a new blank record is added on this instance and saved without
            ' broadcasting.
            For i = 0 To checkedValues.Length - 1
                Dim myId As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                If Not Me.RecordExists(myFilterArgs) Then
                    Me.AddNew()
                    Dim myResult As IMethodResult = Me.SaveRecord(False)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success = True Then
                        Return myResult
                    End If
                End If
            Next i

            ' Each unchecked ID that exists is removed through DeleteRecordsByFilterArguments with
            ' EnforceDelete switched on. The flag stays on for this instance afterwards, so a
            ' later DeleteRecord on it skips the already-deleted shortcut.
            For i = 0 To unCheckedValues.Length - 1
                Dim myId As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id("=") = myId
                If Me.RecordExists(myFilterArgs) Then
                    With Me
                        Me.EnforceDelete = True
                        Dim myResult = .DeleteRecordsByFilterArguments(myFilterArgs, False, True)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success = True Then
                            Return myResult
                        End If
                    End With
                End If
            Next i
        End With


        ' Empty checked and unchecked arrays reach this line without touching the database and
        ' report success.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

#End Region

#Region " Shared MustOverride methods required by all CORE IMPLEMENTATIONs go in Code Block below "


#Region " Properties & methods which cannot be defined in the interface must be defined here otherwise they will be deleted! "
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region " Public Override SaveRecord Methods "


    ''' <summary>
    ''' Picks INSERT or UPDATE from mbIsNew, while bIsInsert only sets the direction of the
    ''' timestamp parameter. SaveRecord passes mbIsNew as that argument, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function


    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim mySql As New Text.StringBuilder
        mySql.Append("INSERT INTO [dbo].[OrderType](")
        mySql.Append(DISPLAY_FIELDNAME)
        mySql.Append(", DeletedDate")
        mySql.Append(", GLCode")
        mySql.Append(") VALUES(")
        mySql.Append(" @OrderTypeDescription")
        mySql.Append(", @DeletedDate")
        mySql.Append(", @GLCode")
        mySql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderType] WHERE OrderTypeID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(mySql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        Dim mySql As New Text.StringBuilder
        mySql.Append("UPDATE [dbo].[OrderType] SET ")
        mySql.Append(SaveRecordUpdateSQLGet())
        mySql.Append(" WHERE OrderTypeID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderType] WHERE OrderTypeID=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(mySql.ToString)
        ' @WhereId takes OldId, not ID. For example, a row loaded with ID 7 updates "WHERE
        ' OrderTypeID = 7" even if ID was changed in memory since.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' The three column parameters are added for both INSERT and UPDATE, so their names must match
    ''' the @ names in both SQL strings.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, OrderTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "GLCode", DbType.String, GlCode)

        ' The timestamp parameter is added through SqlClient.SqlCommand, so the command must come
        ' from a SQL Server database; any other command type makes this cast throw
        ' InvalidCastException.
        Dim param = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is output only, because no value exists yet. On update it
        ' carries the current value into the WHERE clause and brings the new one back.
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If

        ' Both batches set @ReturnId. SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


    ''' <summary>
    ''' Checks only that the two required strings are non-empty and reports each failure under its
    ''' column name. For example, a blank description and a blank GL code give two results.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim myResults As New System.Collections.Generic.List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(OrderTypeDescription) Then
            myResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        If String.IsNullOrEmpty(GlCode) Then
            myResults.Add(New ValidateRecordResult("GLCode", "GL Code must be specified."))
        End If


        Return myResults
    End Function


    ''' <summary>
    ''' Perform Save Validation on the Database
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As System.Collections.Generic.List(Of IValidateRecordResult))

        ' Looks for another row with the same description. The condition Id <> current ID keeps
        ' the record from matching itself, and for a new record the ID is 0, so any existing row
        ' with that description counts.
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .OrderTypeDescription("=") = OrderTypeDescription
            .Id("<>") = CInt(Me.ID)
        End With

        If Me.RecordCount(args) > 0 Then
            ' The default DeletedDate parameter from the FilterArguments constructor also applies
            ' to this count, which is why the message points the user to deleted records.
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The stale-timestamp result is added to the same error list, so SaveRecord refuses the
        ' write before the UPDATE would affect zero rows.
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub


    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            ' Compares the stored row identified by OldId with the timestamp this object holds.
            ' The base overload decides the result from these two filters.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(args)

    End Function

#End Region

#Region " Public Override Delete Methods (if required) "
    ''' <summary>
    ''' Deletes one record by ID through the provider for web clients, or locally after opening it
    ''' and checking that no Orders use it. Failures come back as an IMethodResult.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) compares against a boxed Integer, so only an Integer zero is refused here. A
        ' Long 0 or the string "0" goes on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where OrderTypeID has not been specified.")
        End If

        Dim myMeth As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApp, ISystemArguments.ClientTypeIndex.WebService
                myMeth = New MethodResult()
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, myMeth.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    myMeth.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myMeth.Result = IMethodResult.MethodResultStatus.DataProviderFailed
                End If
                Return myMeth
        End Select

        Try
            ' The record to delete is loaded into this instance, replacing whatever row it held
            ' before.
            myMeth = Me.OpenRecord(value)
            ' This check runs only after the open succeeded. A record whose deleted date
            ' is already before the server's current date is treated as deleted and reported
            ' as success without another write, unless EnforceDelete is set.
            If myMeth.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If myMeth.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myMeth
            End If

            ' True is passed whatever the caller gave, so warnings never stop a local delete; only
            ' errors, such as Orders that still use the type, do.
            myMeth = Me.DeleteRecordOK(value, True)
            If myMeth.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myMeth
            End If

            ' The value is converted with CInt here, and CInt is used again for the delete filter
            ' below.
            myMeth = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If myMeth.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myMeth
            End If

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With

            ' The delete SQL comes from the base CreateDeleteDbCommand using an Id filter. The
            ' affected-row count is not checked.
            Using myDbCommand = Me.CreateDeleteDbCommand(CType(filterArgs, IFilterArguments))
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' The record is marked deleted before the audit entry is written and the broadcast is
            ' sent.
            RecordIsDeleted = True
            Me.DeleteRecordAudit()


            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

            myMeth = New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' SqlExceptions with this error number are reported through the foreign key message.
            ' Any other failure gets the generic delete message.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            myMeth = New MethodResult("Error Deleting 'Order Type' Record: " & ex.Message, ex)
        End Try
        Return myMeth
    End Function

    ''' <summary>
    ''' Web clients get the provider's verdict, with its error and warning text. Locally, a type is
    ''' refused while any Order counted for it at the current time refers to it.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim myMeth As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApp, ISystemArguments.ClientTypeIndex.WebService
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myMeth.ErrorMessage, myMeth.WarningMessage, ignoreWarnings) Then
                    myMeth.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myMeth.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return myMeth
        End Select

        Dim myDesc As String = Me.ClassNameAsWords
        Dim ChildCount As Integer
        Dim myChild1 As New Order(Me.mSysArgs, Me.mDbTransaction)
        ' The Order count uses this type's ID and Date.Now. For example, 3 Orders give "Order Type
        ' is currently assigned to 3 ... record(s), cannot delete", with Order's own class text in
        ' the gap.
        ChildCount = myChild1.RecordCountByOrderTypeId(CInt(value), Date.Now)
        If ChildCount > 0 Then
            With myMeth
                .ErrorMessage = .ErrorMessage & myDesc & " is currently assigned to " & ChildCount & " " & myChild1.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
            End With

        End If
        ' Errors are checked before ignoreWarnings, so ignoring warnings never gets past assigned
        ' Orders.
        If Len(myMeth.ErrorMessage) > 0 Then
            Return myMeth
        End If

        If ignoreWarnings = True Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        ' The local path never fills WarningMessage, so it reaches success whenever no error was
        ' found.
        If Len(myMeth.WarningMessage) > 0 Then
            Return myMeth
        End If

        myMeth.Result = IMethodResult.MethodResultStatus.Success
        Return myMeth

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is built with the system arguments only, without mDbTransaction.
        Return DeleteRecordsByIds(New OrderType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments carries only its default DeletedDate parameter. Events are not
        ' broadcast and warnings are not ignored.
        Dim args As New OrderType.FilterArguments
        Return Me.DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' No child rows are removed here. Orders that use the type have already stopped the delete in
    ''' DeleteRecordOK.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim myResult As IMethodResult

            myResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
            Return myResult
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Order Type", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As OrderType.FilterArguments
        Dim args As New OrderType.FilterArguments
        ' ClearFilterParameters is called only when EnforceDelete is set. Otherwise the arguments
        ' keep what the constructor added.
        If EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function

#End Region


#Region " Concurreny Management Methods "
#Region " ReActivateRecord "
    ''' <summary>
    ''' Reopens the record on a separate instance, so this object's own row is not changed, then
    ''' clears its DeletedDate and saves it. Failing to open or to save throws
    ''' InvalidOperationException with the result's message, and no Orders are touched in that case.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub
        Dim oEJ As New OrderType(Me.mSysArgs, Me.mDbTransaction)
        Dim myMeth = oEJ.OpenRecord(value)
        If myMeth.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(myMeth.ErrorMessage)
        End If

        ' The deleted date is taken one minute earlier before it is cleared. For example, a record
        ' deleted at 10:30 passes 10:29 as the date to the child lookup.
        Dim originalDeletedDate = oEJ.DeletedDate.AddMinutes(-1)
        oEJ.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        myMeth = oEJ.SaveRecord()
        If myMeth.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(myMeth.ErrorMessage)
        End If
        'Reactivate Child Records.
        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub
#End Region


#Region " ReActivateChildRecords "
    ''' <summary>
    ''' Every Order returned for this ID and date reactivates itself by its own ID. An exception
    ''' from any child ends the loop and reaches the caller.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, ByVal originalDeletedDate As Date)

        Dim myChild1 As New Order(Me.mSysArgs, Me.mDbTransaction)
        Dim children = myChild1.ListAsOrdersByOrderTypeId(CInt(value), originalDeletedDate)
        For Each aChild In children
            aChild.ReActivateRecord(aChild.ID)
        Next

    End Sub
#End Region

#End Region

#Region " Public OrderTypes Methods "

    ''' <summary>
    ''' Loads all matching rows into memory first. The returned IQueryable wraps an array, so LINQ
    ''' operators on it run in memory, not as SQL.
    ''' </summary>
    Public Function OrderTypes() As System.Linq.IQueryable(Of OrderType)
        Return OrderTypes(New OrderType.FilterArguments)
    End Function

    Private Function OrderTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of OrderType)

        Dim myEntityX As New System.Collections.Generic.List(Of OrderType)
        Dim myDataTable As DataTable
        Dim myEntity As OrderType
        ' This column list matches GetOpenRecordSelect and FieldNames.ToArray, which
        ' OpenRecordByDataRow relies on to fill every property.
        Dim mySQL = "SELECT " & " OrderTypeID, OrderTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, GLCode" & " FROM " & TABLE_NAME
        Dim mySortBy = String.Empty

        Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySQL, mySortBy)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each myDataRow As DataRow In myDataTable.Rows
            ' Each row becomes its own OrderType sharing this object's system arguments and
            ' transaction.
            myEntity = New OrderType(Me.mSysArgs, Me.mDbTransaction)
            myEntity.OpenRecordByDataRow(myDataRow)

            myEntityX.Add(myEntity)
        Next

        Return myEntityX.ToArray.AsQueryable

    End Function

#End Region

#Region " Public Lists "

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function


    ''' <summary>
    ''' Web clients get the provider's table. Locally, only an empty OptionalStringArgument is
    ''' supported, and any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApp, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim opArgument As String = filterArgs.OptionalStringArgument
        Dim mySQL, mySortBy, myGroupBy As String
        Select Case opArgument
            Case String.Empty
                mySQL = LIST_SQL
                mySortBy = LIST_SQL_ORDER_BY
                myGroupBy = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is built from the filter arguments and passed together with those
        ' arguments to CreateCommand.
        Dim myWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySQL, myWhere, mySortBy, myGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Unlike the other list methods, this one has no ClientType branch and always builds its SQL
    ''' locally. The filter arguments must be an OrderType.FilterArguments, or the DirectCast below
    ''' throws InvalidCastException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim mySQL, myWhere, mySort, myGroupBy As String
        Dim opArgument As String = filterArgs.OptionalStringArgument
        Select Case opArgument
            Case String.Empty

                myGroupBy = ""
                mySort = ""

                mySQL = "SELECT " _
                      & " [dbo].[OrderType].OrderTypeID As [ID]" _
                      & ", [dbo].[OrderType].OrderTypeDescription AS [Description]" _
                      & " FROM [dbo].[OrderType]"

                mySort = " ORDER BY [dbo].[OrderType].OrderTypeDescription ASC"
                If filterArgs Is Nothing Then filterArgs = New OrderType.FilterArguments()
                ' Adds an Id > -1 condition to the caller's filter object, which any non-negative
                ' OrderTypeID meets.
                DirectCast(filterArgs, OrderType.FilterArguments).Id(">") = -1
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        myWhere = Data.CreateWhereFromArrayList(filterArgs)

        Dim reg = AppReg(mSysArgs, mDbTransaction)

        ' Each registry flag that is off removes one fixed OrderTypeIndex from the combo. For
        ' example, with an empty WHERE and all three flags off, the clause becomes " WHERE
        ' OrderTypeId <> 3 AND OrderTypeId <> 4 AND OrderTypeId <> 5".
        If Not reg.EnableSaleAndTransfer Then
            If myWhere = "" Then
                myWhere = " WHERE OrderTypeId <> " & CInt(OrderTypeIndex.SaleAndTransfer)
            Else
                myWhere &= " AND OrderTypeId <> " & CInt(OrderTypeIndex.SaleAndTransfer)
            End If
        End If

        If Not reg.AllowPackagingOnlyTransfers Then
            If myWhere = "" Then
                myWhere = " WHERE OrderTypeId <> " & CInt(OrderTypeIndex.PackagingTransfer)
            Else
                myWhere &= " AND OrderTypeId <> " & CInt(OrderTypeIndex.PackagingTransfer)
            End If
        End If

        If Not reg.EnableSeedReceipts Then
            If myWhere = "" Then
                myWhere = $" WHERE OrderTypeId <> { CInt(OrderTypeIndex.SeedPlanting)}"
            Else
                myWhere &= $" AND OrderTypeId <> { CInt(OrderTypeIndex.SeedPlanting)}"
            End If
        End If

        'can use FetchList with filterArgs and an orderBy statement (identify unique field order to ensure consistent look-up values with combo control)
        Return FetchListForComboControl(filterArgs, mySQL, myWhere, mySort, myGroupBy)

    End Function

    ''' <summary>
    ''' A row counts as unique when no other row in the table shares its description, after the
    ''' field name has passed through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim lstFields As String() = {DISPLAY_FIELDNAME}
        lstFields = Me.GetMappedFieldNames(lstFields)
        Return IsRecordUniqueInDataTable(datTable, row, lstFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim strOrderBy As String = String.Empty
        Return FetchList(filterArgs, strOrderBy)
    End Function

    ''' <summary>
    ''' Nothing is replaced with a fresh FilterArguments. The caller's orderBySql is passed on, and
    ''' the local sort text is left empty.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New OrderType.FilterArguments
        End If

        Dim mySql, mySort, myWhere As String

        Dim opArgument As String = filterArgs.OptionalStringArgument
        Select Case opArgument
            Case String.Empty

                mySql = "SELECT" _
                      & " [dbo].[OrderType].OrderTypeID AS [ID]" _
                      & ", [dbo].[OrderType].OrderTypeDescription AS [Description]" _
                      & ", [dbo].[OrderType].DeletedDate AS [Deleted Date]" _
                      & ", [dbo].[OrderType].ConcurTimeStamp AS [Concur Time Stamp]" _
                      & ", [dbo].[OrderType].GLCode AS [GL Code]" _
                      & " FROM [dbo].[OrderType]" _
                      & " "

                mySort = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        myWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, mySql, myWhere, orderBySql, mySort)

    End Function

    ''' <summary>
    ''' On non-web clients no fetch names are defined here, so every call throws
    ''' NotImplementedException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApp, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' On non-web clients no method names are handled here. The call returns False and puts the
    ''' reason in errmsg instead of throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApp, ISystemArguments.ClientTypeIndex.WebService
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' The DataSet overload behaves the same way: the provider for web clients, otherwise False and
    ''' an error message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApp, ISystemArguments.ClientTypeIndex.WebService
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Function ListAsOrderTypes() As System.Collections.Generic.List(Of OrderType)
        ' Passes Nothing as the filter, unlike OrderTypes(), which passes a new FilterArguments
        ' carrying the default DeletedDate parameter.
        Return ListAsOrderTypes(CType(Nothing, IFilterArguments))
    End Function

    ''' <summary>
    ''' Same query and loading as OrderTypes, but the result is returned as a List instead of a
    ''' queryable array.
    ''' </summary>
    Private Function ListAsOrderTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of OrderType)

        Dim myEntityX As New System.Collections.Generic.List(Of OrderType)
        Dim myDataTable As DataTable
        Dim myEntity As OrderType
        Dim mySQL = "SELECT " & " OrderTypeID, OrderTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, GLCode" & " FROM " & TABLE_NAME
        Dim mySortBy = String.Empty

        Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySQL, mySortBy)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each myDataRow As DataRow In myDataTable.Rows
            myEntity = New OrderType(Me.mSysArgs, Me.mDbTransaction)
            myEntity.OpenRecordByDataRow(myDataRow)

            myEntityX.Add(myEntity)
        Next
        Return myEntityX

    End Function
    Public Function ListAsOrderTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As System.Collections.Generic.List(Of OrderType)
        Dim entityX As New System.Collections.Generic.List(Of OrderType)
        ' The base result is cast to DataTable. Each row is loaded with OpenRecordByDataRow, as in
        ' the other list methods.
        Dim datTable As DataTable = CType(Me.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim entity As OrderType
        For Each datRow As DataRow In datTable.Rows
            entity = New OrderType(Me.mSysArgs, Me.mDbTransaction)
            entity.OpenRecordByDataRow(datRow)
            entityX.Add(entity)
        Next
        Return entityX
    End Function

#Region "DeletedDate Filters"
    ''' <summary>
    ''' Each method in this region filters on DeletedDate &gt;= value, set on top of the
    ''' constructor's default parameter. They differ only in what they return: a queryable, a
    ''' DataTable, a List, combo data or a count.
    ''' </summary>
    Public Function OrderTypesByDeletedDate(value As Date) As System.Linq.IQueryable(Of OrderType)
        Dim filterArgs As New OrderType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return OrderTypes(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New OrderType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsOrderTypesByDeletedDate(value As Date) As System.Collections.Generic.List(Of OrderType)
        Dim filterArgs As New OrderType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsOrderTypes(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New OrderType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New OrderType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#End Region

#Region " Constructors "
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
    ''' <summary>
    ''' Sets the text used in delete messages and turns on UsesDeletedDate for the base class, for
    ''' every constructor that reaches this shared setup.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Must list the same columns as the list queries and FieldNames.OpenRecordSelect, so that
        ' opened and listed records fill the same properties.
        Return "SELECT " & " OrderTypeID, OrderTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, GLCode" & " FROM " & TABLE_NAME
    End Function
#End Region

#Region " Overriding Functions "
    ''' <summary>
    ''' Reading turns the current row into a dictionary. Writing copies a dictionary into the row,
    ''' first creating one with NewData when none exists, and then restores the state flags from the
    ''' copied values.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is set to the incoming ID so a later UPDATE targets it, and an ID of 0 marks
            ' the record as new. For example, a dictionary with OrderTypeID 0 is saved as an
            ' INSERT.
            OldId = ID
            mbIsNew = CType(mDataRow.Item("OrderTypeID"), Integer) = 0
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property
#End Region

#Region " DataTable Methods "

    ''' <summary>
    ''' Builds the DataTable from which new records are created.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        ' These defaults are what AddNew and InitDataRow start from. ID starts at 0, the strings
        ' at "", DeletedDate at EmptyDateValue, and the timestamp at DBNull. CreatedDateTime has
        ' no default, so it stays DBNull until it is set.
        mDataTable = New DataTable
        With mDataTable
            Dim myDataColumn As DataColumn
            myDataColumn = New DataColumn("OrderTypeID", GetType(Integer))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            myDataColumn.DefaultValue = ""
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn("DeletedDate", GetType(Date))
            myDataColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            myDataColumn.DefaultValue = Nothing
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn("GLCode", GetType(String))
            myDataColumn.DefaultValue = ""
            .Columns.Add(myDataColumn)

        End With
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Each property setter records a condition on a table and column with the given operator, such
    ''' as .Id("&lt;&gt;") = 7. Each getter reads the stored value by table and column only and
    ''' ignores its operator argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments
        Public Sub New()
            MyBase.New()
            ' Every new instance starts with the base class's default DeletedDate parameter. This
            ' is why filters built here include it unless the parameters are cleared.
            Me.AddDefaultDeletedDateParameter(OrderType.TABLE_NAME, "DeletedDate")
        End Sub

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(OrderType.TABLE_NAME, "OrderTypeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(OrderType.TABLE_NAME, "OrderTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(OrderType.TABLE_NAME, OrderType.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                ' Text filters are sent as DbType.AnsiString parameters.
                SetFilter(OrderType.TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(OrderType.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(OrderType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The range methods hand a from and a to date for one column to the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(OrderType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(OrderType.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(OrderType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(OrderType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(OrderType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(OrderType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(OrderType.TABLE_NAME, "GLCode", "")
            End Get
            Set(value As String)
                SetFilter(OrderType.TABLE_NAME, "GLCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
    End Class
    ''' <summary>
    ''' ToArray lists each column once, in the same order as the SELECT statements. Id and
    ''' OrderTypeId are two names for the same column.
    ''' </summary>
    Public Class FieldNames
        Public Shared Function ToArray() As String()
            Return New String() {OrderTypeId, OrderTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, GlCode}
        End Function
        Public Const Id As String = "OrderTypeID"
        Public Const OrderTypeId As String = "OrderTypeID"
        Public Const OrderTypeDescription As String = "OrderTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const GlCode As String = "GLCode"
        Public Const OpenRecordSelect As String = "SELECT " & " OrderTypeID, OrderTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, GLCode" & " FROM " & TABLE_NAME
    End Class

#Region "OrderType Enums"

    ''' <summary>
    ''' SaleAndTransfer, PackagingTransfer and SeedPlanting are the IDs that
    ''' FetchListForComboControl hides when the matching registry flag is off. SalesOrder shares the
    ''' value of Sale, so both names mean ID 1.
    ''' </summary>
    Public Enum OrderTypeIndex
        Undefined = 0
        Sale = 1
        Transfer = 2
        SaleAndTransfer = 3
        PackagingTransfer = 4
        SeedPlanting = 5
        Stock = 11 ' value not given by any caller
        Purchase = 12 ' value not given by any caller
        Internal = 13 ' value not given by any caller
        SalesOrder = Sale
        ColourPacking = 14 ' value not given by any caller
        ReturnOrder = 15 ' value not given by any caller
    End Enum

#End Region

End Class
