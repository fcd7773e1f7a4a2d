Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Business object for one row of [dbo].[CustomerPricingImportFormat], held in mDataRow.
''' Records are soft-deleted through DeletedDate. Local and Remote clients go through
''' DalvaVanProvider; other client types use the database directly.
''' </summary>
<DataContract()> _
Public Class CustomerPricingImportFormat
    Inherits BaseBusinessClass

#Region "Declarations and Constants"

    Public Const DISPLAY_FIELDNAME As String = "CustomerPricingImportFormatDescription"
    Public Const ClassNameToText As String = "Customer Pricing Import Format"
    Public Const TABLE_NAME As String = "[dbo].[CustomerPricingImportFormat]"

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The column aliases are the headings shown in list grids. The id keeps its column name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomerPricingImportFormatId, CustomerPricingImportFormatCode As [Customer Pricing Import Format Code], CustomerPricingImportFormatDescription As [Customer Pricing Import Format Description] FROM [dbo].[CustomerPricingImportFormat]"
    ''' <summary>
    ''' The leading space is needed because this is appended straight after the SELECT and WHERE
    ''' text.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomerPricingImportFormatDescription"
#End Region

#Region "Event Handlers"

#End Region

#Region "Properities and Methods Of this Object"

#Region "Filter Args"

    Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every new FilterArguments starts out excluding soft-deleted rows. Callers that want
        ''' deleted rows as well must call ClearFilterParameters first, as the id and code
        ''' lookups below do.
        ''' </summary>
        Public Sub New()
            ' If not specified to the contrary the default filter is for those records which are not deleted
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' The optional argument is the comparison operator stored with this filter value, for
        ''' example "&lt;&gt;" to exclude an id.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerPricingImportFormatId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerPricingImportFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomerPricingImportFormatCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerPricingImportFormatCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerPricingImportFormatCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CustomerPricingImportFormatDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerPricingImportFormatDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerPricingImportFormatDescription, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "Methods"

    Public Enum CustomerPricingImportFormatIndex
        Undefined = 0
        Na = -1
        Aldi = 1
    End Enum

    ''' <summary>
    ''' Maps a property used in a filter expression to its column. "ID" maps to the primary key.
    ''' Any property not listed throws NotSupportedException.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim rc As String
        Select Case m.Name
            Case "ID" : rc = FieldNames.CustomerPricingImportFormatId
            Case FieldNames.CustomerPricingImportFormatCode : rc = FieldNames.CustomerPricingImportFormatCode
            Case FieldNames.CustomerPricingImportFormatDescription : rc = FieldNames.CustomerPricingImportFormatDescription
            Case FieldNames.DeletedDate : rc = FieldNames.DeletedDate
            Case FieldNames.CreatedDateTime : rc = FieldNames.CreatedDateTime
            Case FieldNames.ConcurTimeStamp : rc = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return rc
    End Function

#Region "Class Properties"

    ''' <summary>
    ''' Gets the value to determine if the generic operations can be used.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns a description of this object which is unique. This is used in ToString
    ''' which appears in the user interface in combo-boxes and the first column in
    ''' some tabular listings.
    ''' </summary>
    ''' <remarks>A unique description helps the operator of a combo-box/list box which contains multiple entities which are perhaps ambiguous by giving more information.</remarks>
    Public Overrides Function ToString() As String
        ' Lists and combos show the code, as built by UniqueDescription.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New StringBuilder
            If s.Length > 0 Then
                s.Append(", ")
            End If
            s.Append(CustomerPricingImportFormatCode)
            Return s.ToString
        End Get
    End Property

    ''' <summary>
    ''' Gets the field name used by FindMember.
    ''' </summary>
    ''' <returns>Returns the field name used by FindMember.</returns>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.CustomerPricingImportFormatCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.CustomerPricingImportFormatId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.CustomerPricingImportFormatId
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

#End Region

#End Region

#Region "Properties"

    ''' <summary>
    ''' Gets or sets the ID of a record.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' An unset id reads as 0, the same value used to mark a new record.
            Return If(IsDBNull(mDataRow(FieldNames.CustomerPricingImportFormatId)), 0, mDataRow(FieldNames.CustomerPricingImportFormatId))
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.CustomerPricingImportFormatId) = DBNull.Value
            Else
                mDataRow(FieldNames.CustomerPricingImportFormatId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value in the CustomerPricingImportFormatCode property.
    ''' </summary>
    <DisplayName("Code")> _
    <RadPropertyKey(TABLE_NAME, "CustomerPricingImportFormatCode")> _
    <System.ComponentModel.DataAnnotations.StringLengthAttribute(50)> _
    <Required(ErrorMessage:="Code is required")> _
    Public Property CustomerPricingImportFormatCode() As String
        Get
            Return CStr(mDataRow(FieldNames.CustomerPricingImportFormatCode))
        End Get
        Set(ByVal value As String)
            ' Trim also turns Nothing into an empty string, so a whitespace-only or missing
            ' code is stored as "" and then fails ValidateRecord.
            mDataRow(FieldNames.CustomerPricingImportFormatCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value in the CustomerPricingImportFormatDescription property.
    ''' </summary>
    <DisplayName("Description")> _
    <RadPropertyKey(TABLE_NAME, "CustomerPricingImportFormatDescription")> _
    <System.ComponentModel.DataAnnotations.StringLengthAttribute(50)> _
    <Required(ErrorMessage:="Description is required")> _
    Public Property CustomerPricingImportFormatDescription() As String
        Get
            Return CStr(mDataRow(FieldNames.CustomerPricingImportFormatDescription))
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.CustomerPricingImportFormatDescription) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value in the DeletedDate property.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' An unset Date (Date.MinValue) is stored as EmptyDateValue, the value meaning
            ' "not deleted". RecordIsDeleted is kept in step with it.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = If(value = Constants.EmptyDateValue, False, True)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the value in the CreatedDateTime property.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so a row that never had it set gives Date.MinValue
            ' rather than throwing.
            Return If(IsDBNull(mDataRow(FieldNames.CreatedDateTime)), Date.MinValue, CDate(mDataRow(FieldNames.CreatedDateTime)))
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the value in the ConcurTimeStamp property.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            Return If(IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)), Nothing, CType(mDataRow(FieldNames.ConcurTimeStamp), Byte()))
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Initializes the data for this record. A value of zero
    ''' in the primary key field indicates that this record is new.
    ''' </summary>
    ''' <remarks>
    ''' This routine is meant to be used by IDalvaVanProvider objects.
    ''' </remarks>
    Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Set from the local clock when the record is added. The INSERT command does not send
        ' this column.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Sets the value in the primary key column to zero so that SaveRecord will
    ''' treat this record as a new record and not attempt to update an existing record
    ''' with the same ID.
    ''' </summary>
    Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        ' Only the id and new-record state are reset; code, description and dates are kept.
        ' The copy must get a unique code before SaveRecord accepts it.
        mDataRow(FieldNames.CustomerPricingImportFormatId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks if the record exists for the specified ID.
    ''' </summary>
    ''' <param name="value">The value.</param>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If

        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(myFilterArgs)
    End Function

    ''' <summary>
    ''' Populates the passed in DataRow with proper structure to match this object. The newly defined CustomerPricingImportFormat will have like fields populated from the passed in DataRow.
    ''' </summary>
    ''' <param name="dataRow">Data row to initialize</param>
    Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' Takes a blank row from a fresh instance's table, so the passed row is rebuilt with
        ' this class's columns and fills only the fields that match.
        Dim cpt As DataRow = (New CustomerPricingImportFormat(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, cpt, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the field names in the table.
    ''' </summary>
    ''' <returns>Returns a string array of the field names in the CustomerPricingImportFormat table.</returns>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Searches for a record using the specified ID.
    ''' </summary>
    ''' <param name="value">The unique column value.</param>
    ''' <returns>An IMethodResult interface on completion.</returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An id of 0 marks a record not yet saved, so there is nothing to open.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            ' With the default "not deleted" condition cleared, OpenRecord also opens
            ' soft-deleted records, which ReActivateRecord depends on.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(myFilterArgs)
    End Function

    ''' <summary>
    ''' Opens a record based on the information in the passed in FilterArguments object.
    ''' </summary>
    ''' <param name="filterArgs">The filtering arguments.</param>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Function OpenRecordByCustomerPricingImportFormatCode(customerPricingImportFormatCode As String) As IMethodResult
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .CustomerPricingImportFormatCode("=") = customerPricingImportFormatCode
        End With
        Return OpenRecordByFilterArguments(myFilterArgs)
    End Function

    Function RecordExistsForCustomerPricingImportFormatCode(customerPricingImportFormatCode As String) As Boolean
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .CustomerPricingImportFormatCode("=") = customerPricingImportFormatCode
        End With
        Return RecordExists(myFilterArgs)
    End Function

    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves currently loaded data. Performs validation on the objects property values. Checks for uniqueness in the database.
    ''' </summary>
    ''' <returns>Returns an IMethodResult object on completion. This will indicate if successful.</returns>
    ''' <remarks>
    ''' If the result if successful one can retrieve the ID of the newly created (eg. with AddNew) record.
    ''' In the case of a new record saved the ID will be saved into the primary key field of the 
    ''' record.
    ''' The datarow that is saved is a member variable which may need to be opened or newly added.
    ''' </remarks>
    Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.ObjectAddNew
        Else
            action = IObjectEvents.zalbeRexAction.ObjectUpdate
        End If

        Dim validateErrors As List(Of IValidateRecordResult)
        ' Local and Remote clients hand the whole save to the data provider, and no validation
        ' runs in this object. All other client types validate and write to the database
        ' directly below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.DataProviderFail
                End If
                Return providerResult

            Case Else
                ReOpenRequired = False

                ' Field checks and database checks both add to one list, so every broken rule
                ' is reported at once rather than stopping at the first.
                validateErrors = ValidateRecord()
                ValidateRecordUsingDatabase(validateErrors)
                If validateErrors.Count > 0 Then
                    Return New MethodResult(validateErrors)
                End If

                ' Runs after validation, so an unchanged record with an outdated timestamp
                ' still reports the concurrency error. An unchanged, valid record returns
                ' Success with no database write, audit or broadcast.
                If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Try
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero rows affected means the update's id/timestamp match failed because
                    ' the row changed or vanished since it was read. ReOpenRequired tells the
                    ' caller to reload before trying again, and nothing in the row is updated.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Conflict)
                    End If
                    If mbIsNew Then
                        ' Only an insert produces a new id. An update leaves the ID column as
                        ' it is.
                        mDataRow(FieldNames.CustomerPricingImportFormatId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    'Update the timestamp field if it is defined in this table
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    SaveRecordAudit(action)

                    ' Marks the saved values as the row's current state once the database
                    ' write and audit have succeeded.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    ' After this, the next save on the same instance is an update whose WHERE
                    ' clause and timestamp check use this id.
                    OldId = ID 'Allow more saves on the same instance of this object by not treating as a new record

                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Exceptions come back as a failed MethodResult instead of being thrown to
                    ' the caller.
                    result = New MethodResult("Error Saving Customer Pricing Import Format", ex)
                End Try
                Return result
        End Select

    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                Dim result As New MethodResult
                If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.DataProviderFail
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                End If
                Return result

            Case Else
                Dim myParentId As Integer = CInt(parentId)

                Dim myfilterArgs As New FilterArguments
                With myfilterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim ChildId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = ChildId
                        If Not RecordExists(myfilterArgs) Then
                            Me.AddNew()
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim ChildId = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = ChildId
                        If Me.RecordExists(myfilterArgs) = True Then
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(myfilterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function


    Public Overloads Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

#Region "Database Commands"

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        ' The command type is chosen from mbIsNew, while the parameter direction follows
        ' bIsInsert. Callers must pass the same value for both, as SaveRecord does with
        ' mbIsNew. Otherwise an insert would get an InputOutput timestamp, or an update an
        ' output-only one.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sSql As New StringBuilder
        sSql.Append("INSERT INTO [dbo].[CustomerPricingImportFormat](")
        sSql.Append(FieldNames.CustomerPricingImportFormatCode)
        sSql.Append(", " & FieldNames.CustomerPricingImportFormatDescription)
        sSql.Append(", " & FieldNames.DeletedDate)
        sSql.Append(") VALUES(")
        sSql.Append(" @CustomerPricingImportFormatCode")
        sSql.Append(", @CustomerPricingImportFormatDescription")
        sSql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() is read in the same batch, so it gives the identity from this
        ' INSERT rather than from one made by a trigger. The new ConcurTimeStamp is read back
        ' too, so a later update on this instance passes the concurrency check.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerPricingImportFormat] WHERE " & FieldNames.CustomerPricingImportFormatId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sSql As New StringBuilder
        sSql.Append("UPDATE [dbo].[CustomerPricingImportFormat] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        ' The WHERE matches both the id and the timestamp read when the record was loaded. If
        ' another user saved in between, no row is updated, and SaveRecord reports this as a
        ' Conflict.
        sSql.Append(" WHERE " & FieldNames.CustomerPricingImportFormatId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads back the timestamp the update just produced. Without it, the next save on this
        ' instance would carry the old value and fail as a conflict.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerPricingImportFormat] WHERE " & FieldNames.CustomerPricingImportFormatId & "=@WhereId")
        Dim myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' WhereId comes from OldId, not ID, so the update targets the row as it was loaded or
        ' last saved, even if the ID column in mDataRow has been changed since.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, "CustomerPricingImportFormatCode", System.Data.DbType.String, CustomerPricingImportFormatCode)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomerPricingImportFormatDescription, System.Data.DbType.String, CustomerPricingImportFormatDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, DeletedDate)
        ' Added straight to the SqlCommand because its Direction depends on the save type. The
        ' cast means the Database object must produce SqlClient commands. On an insert it only
        ' receives the new value. On an update it also supplies the value for the WHERE
        ' clause.
        Dim prmotsParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        If bIsInsert Then
            prmotsParam.Direction = ParameterDirection.Output
        Else
            prmotsParam.Direction = ParameterDirection.InputOutput
            ' The value held since load or last save. It must be the one read from the
            ' database, or the update matches no row.
            prmotsParam.Value = ConcurTimeStamp
        End If
        ' Read after execution to get the new id on an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
#End Region

    ''' <summary>
    ''' Used to build the CustomerPricingImportFormat object prior to saving it using SaveRecord.
    ''' </summary>
    ''' <returns>Returns an collection of IValidationResult of all broken business rules.</returns>
    Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ValidateRecord = New List(Of IValidateRecordResult)
        ' The setters trim, so a value of only spaces also fails here.
        If String.IsNullOrEmpty(CustomerPricingImportFormatCode) Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.CustomerPricingImportFormatCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(CustomerPricingImportFormatDescription) Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.CustomerPricingImportFormatDescription, "Description must be specified."))
        End If
    End Function

    ''' <summary>
    ''' This method will check all business rules which require a connection to the database.
    ''' </summary>
    ''' <param name="errors">The list of validate errors.</param>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim myFilterArgs As New FilterArguments

        With myFilterArgs
            ' Clearing the filter drops the default "not deleted" condition, so soft-deleted
            ' records with the same code also count as a clash, as the message below warns.
            .ClearFilterParameters()
            .CustomerPricingImportFormatCode("=") = CustomerPricingImportFormatCode
            ' Excludes the record itself, so re-saving an existing record does not clash with
            ' its own code. A new or cloned record has ID 0, so any row with the same code
            ' counts. A clone therefore fails until its code is changed.
            .Id("<>") = CInt(ID)
            If RecordCount(myFilterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.CustomerPricingImportFormatCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' With no timestamp field there is nothing to compare, so the record is always treated
        ' as current.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            ' Compares against OldId, the id the record was loaded or last saved under, not
            ' the current ID column.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(myFilterArgs)
        End With
    End Function

#Region "Delete Record"

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero. A zero id of another numeric type is
        ' not caught here.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " record where CustomerPricingImportFormatId has not been specified.")

        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.ObjectDelete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.DataProviderFail
                End If
                Return result

            Case Else
                Try
                    result = OpenRecord(value)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                    ' A DeletedDate earlier than the server date counts as already deleted,
                    ' and Success is returned without deleting again, unless EnforceDelete is
                    ' set.
                    If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    ' Called with ignoreWarnings True, so only errors, not warnings, can stop
                    ' the delete here.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    ' Children are dealt with before this record's own delete command runs.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    ' Delete Code Goes here
                    Dim myFilterArgs As New FilterArguments
                    With myFilterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(myFilterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.ObjectDelete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' A SqlException with this error number is reported through the shared
                    ' foreign key constraint message. Any other exception gets a generic
                    ' message naming this class.
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Tests if record can be deleted. The primary key field must be set to the ID of the record 
    ''' to test if record is ok to delete. It can be set by using OpenRecord.
    ''' </summary>
    ''' <returns>The result of the test on completion.</returns>
    ''' <remarks>An error message is returned if the OK to delete test fails.</remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result

            Case Else
                Dim tableDisplayName As String = ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Success
                Return result
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New CustomerPricingImportFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim myFilterArgs As New FilterArguments

        ' Uses the default filter, so only records not already soft-deleted are targeted.
        Return DeleteRecordsByFilterArguments(myFilterArgs, False, False)

    End Function

    ''' <summary>
    ''' Delete any child records for this Customer Pricing Import Format record.
    ''' </summary>
    ''' <param name="value">The unique column value.</param>
    ''' <returns>An IMethodResult interface on completion.</returns>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Customer Pricing Import Format", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a default CustomerPricingImportFormat FilterArguments enforcing the default selection or a non default
    ''' filter argument as required.
    ''' </summary>
    ''' <returns>Returns a CustomerPricingImportFormat FilterArguments.</returns>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim myFilterArgs As New FilterArguments

        If EnforceDelete Then
            ' This would have the effect of deleting all records in the CustomerPricingImportFormats Table.
            ' Beware of Enforced delete!
            myFilterArgs.ClearFilterParameters()
        End If
        Return myFilterArgs
    End Function

    Overrides Sub ReActivateRecord(ByVal value As Object)

        ' A table with no DeletedDate field has nothing to reactivate.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        ' Works on a separate instance, so the record loaded in this object is not changed or
        ' re-saved by reactivation.
        Dim myCustomerPricingImportFormat As New CustomerPricingImportFormat(mSysArgs, mDbTransaction)
        Dim myMethodResult As IMethodResult = myCustomerPricingImportFormat.OpenRecord(value)

        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            ' Failures are thrown as ApplicationException here, not returned as a MethodResult
            ' like the other operations.
            Throw New ApplicationException(myMethodResult.ErrorMessage)
        End If

        ' Child records deleted with this record have DeletedDate at or after this moment.
        ' Backing off one minute keeps children stamped slightly before the parent within
        ' reach. Example: parent deleted at 10:30:00 gives 10:29:00, so children deleted from
        ' 10:29:00 on are reactivated.
        Dim originalDeletedDate As Date = myCustomerPricingImportFormat.DeletedDate.AddMinutes(-1)
        ' EmptyDateValue marks the record as not deleted; the DeletedDate setter also clears
        ' RecordIsDeleted.
        myCustomerPricingImportFormat.DeletedDate = Constants.EmptyDateValue
        myMethodResult = myCustomerPricingImportFormat.SaveRecord()
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(myMethodResult.ErrorMessage)
        End If
        ' Child reactivation uses the time from before the parent was cleared.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Re-Activates any child records that have a DeletedDate Greater than or equal to the passed in datetime.
    ''' </summary>
    Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#Region "List Methods"

    ''' <summary>
    ''' Gets IQueryable(Of CustomerPricingImportFormat) collection of CustomerPricingImportFormat business objects.
    ''' </summary>
    Function CustomerPricingImportFormats() As IQueryable(Of CustomerPricingImportFormat)
        ' The default filter excludes soft-deleted records.
        Return CustomerPricingImportFormats(New FilterArguments)
    End Function

    ''' <summary>
    ''' Gets IQueryable(Of CustomerPricingImportFormat) collection of CustomerPricingImportFormat business objects which match the conditions set in the passed in filterArgs.
    ''' </summary>
    ''' <param name="filterArgs">The filtering arguments.</param>
    ''' <returns>Returns IQueryable(Of CustomerPricingImportFormat) collection of CustomerPricingImportFormat business objects.</returns>
    Private Function CustomerPricingImportFormats(ByVal filterArgs As IFilterArguments) As IQueryable(Of CustomerPricingImportFormat)
        Dim myList As New List(Of CustomerPricingImportFormat)

        Dim mySql As String = "SELECT " & _
                              " CustomerPricingImportFormatId, CustomerPricingImportFormatCode, CustomerPricingImportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
                              " FROM [dbo].[CustomerPricingImportFormat]"
        Dim mySqlWhere As String = String.Empty

        Dim myDT As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySql, mySqlWhere)
            myDT = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using ' myDbCommand

        Dim myObject As CustomerPricingImportFormat
        For Each drow As DataRow In myDT.Rows
            myObject = New CustomerPricingImportFormat(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(drow)
            myList.Add(myObject)
        Next
        ' The result is an in-memory query over objects already loaded. Further LINQ operators
        ' on it run in memory, not as SQL.
        Return myList.ToArray.AsQueryable
    End Function

    Public Overloads Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim mySql As String
        Dim mySqlOrderBy As String
        Dim mySqlGroupBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                ' Provider clients get the table from the data provider. The SQL below is only
                ' used for direct database access.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                ' Only the default listing (an empty OptionalStringArgument) is supported. Any
                ' other value throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        ' This method is typically used as the selected value in a datagrid control.
                        mySql = LIST_SQL
                        mySqlOrderBy = LIST_SQL_ORDER_BY
                        mySqlGroupBy = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim mySqlWhere As String = CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySql, mySqlWhere, mySqlOrderBy, mySqlGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        ' This method has no provider branch and always builds its SQL here.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                Dim mySqlGroupBy As String = ""
                Dim mySqlOrderBy As String = ""
                Dim mySql As String

                ' Combo lists show the code, not the description, and are sorted by code.
                mySql = "SELECT  " & TABLE_NAME & "." & FieldNames.CustomerPricingImportFormatId & " As [ID], " & TABLE_NAME & "." & FieldNames.CustomerPricingImportFormatCode & " AS [Code] FROM " & TABLE_NAME
                mySqlOrderBy = " ORDER BY " & TABLE_NAME & "." & FieldNames.CustomerPricingImportFormatCode & " ASC"

                Dim mySqlWhere As String = CreateWhereFromArrayList(filterArgs)

                Return FetchListForComboControl(filterArgs, mySql, mySqlWhere, mySqlOrderBy, mySqlGroupBy)

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Checks code uniqueness among the rows of an in-memory table. The field name is first
    ''' mapped to that table's column names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim mfields() As String = {FieldNames.CustomerPricingImportFormatCode}
        mfields = GetMappedFieldNames(mfields)
        Return IsRecordUniqueInDataTable(datTable, row, mfields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A missing filter becomes the default one, so only records that are not deleted are
        ' listed.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim mySql As String
        Dim mySqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' This method is typically used as for a tabular listing but may be used in combos too.
                mySql = "SELECT " & _
                    TABLE_NAME & "." & FieldNames.CustomerPricingImportFormatId & " AS [ID], " & _
                    TABLE_NAME & "." & FieldNames.CustomerPricingImportFormatCode & " AS [Code], " & _
                    TABLE_NAME & "." & FieldNames.CustomerPricingImportFormatDescription & " AS [Description], " & _
                    TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " & _
                    TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] FROM " & TABLE_NAME & " "
                mySqlGroupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim mySqlWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, mySql, mySqlWhere, orderBySql, mySqlGroupBy)

    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' Direct database clients support no named data sets for this class.
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' This is a customised version of the default in BaseBusinessClass.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' Direct database clients support no generic operations for this class. The
                ' message is returned through errmsg with False rather than thrown.
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        ' This is a customised version of the default in BaseBusinessClass.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Gets a List(Of CustomerPricingImportFormat) of CustomerPricingImportFormat business objects.
    ''' </summary>
    Function ListAsCustomerPricingImportFormats() As List(Of CustomerPricingImportFormat)
        Return ListAsCustomerPricingImportFormats(Nothing)
    End Function

    ''' <summary>
    ''' Gets a List(Of CustomerPricingImportFormat) of CustomerPricingImportFormat business objects which match the conditions set in the passed in filterArgs.
    ''' </summary>
    ''' <param name="filterArgs">The filtering arguments.</param>
    ''' <returns>Returns a List(Of CustomerPricingImportFormat) of CustomerPricingImportFormat business objects.</returns>
    Private Function ListAsCustomerPricingImportFormats(ByVal filterArgs As IFilterArguments) As List(Of CustomerPricingImportFormat)
        Dim myList As New List(Of CustomerPricingImportFormat)

        Dim mySql As String = "SELECT " & _
                              " CustomerPricingImportFormatId, CustomerPricingImportFormatCode, CustomerPricingImportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
                              " FROM [dbo].[CustomerPricingImportFormat]"
        Dim mySqlWhere As String = String.Empty

        Dim myDT As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySql, mySqlWhere)
            myDT = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using ' myDbCommand

        Dim myObject As CustomerPricingImportFormat
        For Each drow As DataRow In myDT.Rows
            myObject = New CustomerPricingImportFormat(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(drow)
            myList.Add(myObject)
        Next
        Return myList
    End Function

#End Region

#Region "List By Deleted Date"

    Public Function CustomerPricingImportFormatsByDeletedDate(ByVal value As Date) As IQueryable(Of CustomerPricingImportFormat)
        Dim filterArgs As New FilterArguments
        ' Selects records whose DeletedDate is on or after the given date.
        filterArgs.DeletedDate(">=") = value
        Return CustomerPricingImportFormats(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerPricingImportFormatsByDeletedDate(ByVal value As Date) As List(Of CustomerPricingImportFormat)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCustomerPricingImportFormats(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#End Region

#Region "New"

    ''' <summary>
    ''' Creates a new instance CustomerPricingImportFormat.
    ''' </summary>
    ''' <remarks>SysArgs and transaction will simply not be assigned.</remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Creates a new instance CustomerPricingImportFormat.
    ''' </summary>
    ''' <param name="sysArgs">The basic system arguments for the application.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Creates a new instance CustomerPricingImportFormat.<br/>
    ''' The parameter 'transaction' is assigned to mDbTransaction, a database object, which is required by all database handling.
    ''' </summary>
    ''' <param name="transaction">The system transaction. This may be Nothing.</param>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Creates a new instance CustomerPricingImportFormat.<br/>
    ''' The parameter 'sysArgs' is assigned to the base class 'mSysArgs', giving this new instance access to basic system wide arguments.<br/>
    ''' The parameter 'transaction' is assigned to mDbTransaction, a database object, which is required by all database handling.
    ''' </summary>
    ''' <param name="sysArgs">The basic system arguments for the application.</param>
    ''' <param name="transaction">The system transaction. This may be Nothing.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        ' Marks this class as one whose records carry a DeletedDate.
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Select Statement Methods"

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  CustomerPricingImportFormatId, CustomerPricingImportFormatCode, CustomerPricingImportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPricingImportFormat]"
    End Function

#End Region

#Region "Data Methods"

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' The dictionary form of the row is what RecordData exchanges, in both directions.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates the row first when RecordData is set on an instance that has none
            ' loaded.
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            ' Set before any edits so a later update targets the record these values came
            ' from.
            OldId = ID
            ' A record counts as new exactly when its id is 0. The column defaults to 0, so a
            ' dictionary with no id gives a new record.
            mbIsNew = CBool(CInt(mDataRow(FieldNames.CustomerPricingImportFormatId)) = 0)
            ' Keeps RecordIsDeleted consistent with the loaded DeletedDate, as the DeletedDate
            ' setter does.
            RecordIsDeleted = If(DeletedDate = Constants.EmptyDateValue, False, True)
        End Set
    End Property

#End Region

#Region "Protected Methods"

    ''' <summary>
    ''' Creates the mDataTable and adds the columns.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim myColumn As DataColumn
            myColumn = New DataColumn(FieldNames.CustomerPricingImportFormatId, GetType(System.Int32))
            ' Id 0 marks a row as new until SaveRecord stores the identity from the insert.
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.CustomerPricingImportFormatCode, GetType(System.String))
            myColumn.DefaultValue = ""
            .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.CustomerPricingImportFormatDescription, GetType(System.String))
            myColumn.DefaultValue = ""
            .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            ' New rows start out not deleted.
            myColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(myColumn)
            ' No default is set, so the value stays DBNull until AddNew or a load fills it.
            myColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            myColumn.DefaultValue = Nothing
            .Columns.Add(myColumn)
        End With

    End Sub

#End Region

#Region "Field Names"

    Public Class FieldNames
        ''' <summary>
        ''' Id and CustomerPricingImportFormatId name the same column. ToArray lists only the
        ''' latter, so the column is not listed twice.
        ''' </summary>
        Public Const Id As String = "CustomerPricingImportFormatId"
        Public Const CustomerPricingImportFormatId As String = "CustomerPricingImportFormatId"
        Public Const CustomerPricingImportFormatCode As String = "CustomerPricingImportFormatCode"
        Public Const CustomerPricingImportFormatDescription As String = "CustomerPricingImportFormatDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Same statement as GetOpenRecordSelect; the two must name the same columns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CustomerPricingImportFormatId, CustomerPricingImportFormatCode, CustomerPricingImportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPricingImportFormat]"

        Public Shared Function ToArray() As String()
            ' The column order here is the one used by GetFieldNames and InitDataRow.
            Return New String() {CustomerPricingImportFormatId, CustomerPricingImportFormatCode, CustomerPricingImportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region

End Class
