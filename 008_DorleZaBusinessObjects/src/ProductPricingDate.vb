Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.Text
Imports Z.BulkOperations
Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


<DataContract>
Public Class ProductPricingDate
    Inherits BaseBusinessClass


    ''' <summary>
    ''' This value is the column name, the display member and the description property name.
    ''' Changing it breaks the DataTable schema and the filter mapping.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductPricingDateDescription"

    Public Const ClassNameToText As String = "Product Pricing Date"
    Public Const TABLE_NAME As String = "[dbo].[ProductPricingDate]"

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The key column is left unaliased while the code and description carry display captions.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductPricingDateId, ProductPricingDateCode As [Product Pricing Date Code], ProductPricingDateDescription As [Product Pricing Date Description] FROM [dbo].[ProductPricingDate]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductPricingDateDescription"

#Region "Constructor"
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

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        ' DeletedDate marks soft deletion, with EmptyDateValue meaning the record is active.
        Me.UsesDeletedDate = True
    End Sub



    Public Overrides Function GetOpenRecordSelect() As String
        ' The columns selected must match the DataTable schema built in mDataTableInit.
        Return "SELECT  ProductPricingDateId, ProductPricingDateCode, ProductPricingDateDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductPricingDate]"
    End Function


    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Creates the row first when none exists, because RecordDataToDataRow writes into it.
            If Me.mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, Me.mDataRow)
            Me.OldId = Me.ID
            ' A row whose Id is 0 is treated as unsaved, so the next save inserts it.
            Me.mbIsNew = (CInt(Me.mDataRow("ProductPricingDateId")) = 0)
            ' RecordIsDeleted is worked out from DeletedDate. Any value other than EmptyDateValue
            ' counts as deleted.
            Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region


#Region "DataTable Initialisation"
    Protected Overrides Sub mDataTableInit()
        'Creates an empty DataTable with the correct schema
        mDataTable = New DataTable
        With mDataTable
            Dim datColumn As DataColumn
            datColumn = New DataColumn("ProductPricingDateId", GetType(Integer))
            ' A default of 0 marks a fresh row as unsaved, the same convention used by the
            ' RecordData setter and OpenRecord.
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)
            datColumn = New DataColumn("ProductPricingDateCode", GetType(String))
            datColumn.DefaultValue = ""
            .Columns.Add(datColumn)
            datColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            datColumn.DefaultValue = ""
            .Columns.Add(datColumn)
            ' EmptyDateValue is the "not deleted" value used by AddNew, the DeletedDate setter and
            ' the RecordData setter.
            datColumn = New DataColumn("DeletedDate", GetType(Date))
            datColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(datColumn)
            ' No default is set, so this column is DBNull until AddNew fills it, and the property
            ' returns Date.MinValue meanwhile.
            datColumn = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(datColumn)
            datColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            datColumn.DefaultValue = Nothing
            .Columns.Add(datColumn)
        End With
    End Sub
#End Region


    ''' <summary>
    '''     A collection of name fields to be used for searching for records (typically
    '''     in a combo control).  It allows an application to use one of these names as a field name
    '''     instand of the specifc character field name.
    '''     CUSTOMISABLE: Users may edit this area as necessary
    ''' </summary>
#Region "FilterArguments Definition (containing the unique fields for searching)"
    Public Class FilterArguments
        Inherits BaseFilterArguments


#Region "Constructor"
        Public Sub New()
            ' Every constructed filter starts with a default DeletedDate parameter. Call sites
            ' that must see deleted rows call ClearFilterParameters first.
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, ProductPricingDate.FieldNames.DeletedDate)
        End Sub
#End Region

#Region "Filter Fields"
        ''' <summary>
        ''' The optional operator goes into the filter, for example .Id("&lt;&gt;") = 5 gives Id
        ''' &lt;&gt; 5.
        ''' </summary>
        Public Overloads Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, ProductPricingDate.FieldNames.ProductPricingDateId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, ProductPricingDate.FieldNames.ProductPricingDateId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductPricingDateCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, ProductPricingDate.FieldNames.ProductPricingDateCode, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, ProductPricingDate.FieldNames.ProductPricingDateCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductPricingDateDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, ProductPricingDate.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, ProductPricingDate.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a DeletedDate range in one call.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, ProductPricingDate.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, ProductPricingDate.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, ProductPricingDate.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, ProductPricingDate.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, ProductPricingDate.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                MyBase.SetFilter(TABLE_NAME, ProductPricingDate.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region


    End Class

#End Region

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#Region "BaseBusiness Class Declarations reqired to be overridden"

    Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Maps a property used in a filter expression to its column. Any property not listed
        ' throws NotSupportedException.
        Select Case m.Name
            Case "ID"
                Return "ProductPricingDateId"
            Case "ProductPricingDateCode"
                Return "ProductPricingDateCode"
            ' DISPLAY_FIELDNAME equals the property name ProductPricingDateDescription, so the
            ' same constant matches here and names the column.
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
        End Select
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function


    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Use for display of record and other purposes.  
    ''' Do not use for functional uses such as assigning to a control's value member
    ''' </summary>
    ''' <returns>String</returns>
    Public Overrides Function ToString() As String
        ' ToString gives the code only, through UniqueDescription.
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim value As New StringBuilder
            If value.Length > 0 Then value.Append(", ")
            value.Append(Me.ProductPricingDateCode)
            Return value.ToString
        End Get
    End Property


    ''' <summary>
    '''     This property must be overridden for BaseBusinessClass to find the specific record.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "ProductPricingDateCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ProductPricingDateId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ProductPricingDateId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return ProductPricingDate.DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

#Region "Table and Field Declarations"

    Public Overrides ReadOnly Property TableName As String
        Get
            Return ProductPricingDate.TABLE_NAME
        End Get
    End Property

#Region "Record Status Properties (overridable from BaseBusinessClass)"

    ''' <summary>
    '''     Used by BroadCastClient to reload cached instances
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "Main Properties"

    Public Overrides Property ID As Object
        Get
            ' A DBNull key is reported as 0, the unsaved value. The setter stores Nothing or
            ' DBNull as DBNull.
            If IsDBNull(mDataRow("ProductPricingDateId")) Then
                Return 0
            Else
                Return mDataRow("ProductPricingDateId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ProductPricingDateId") = DBNull.Value
            Else
                mDataRow("ProductPricingDateId") = value
            End If
        End Set
    End Property


    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[ProductPricingDate]", ProductPricingDate.FieldNames.ProductPricingDateCode)>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property ProductPricingDateCode() As String
        Get
            Return mDataRow("ProductPricingDateCode")
        End Get
        Set(ByVal Value As String)
            ' VB Trim returns an empty string for Nothing, so a null code is stored as "" and
            ' ValidateRecord reports it as missing.
            mDataRow("ProductPricingDateCode") = Trim(Value)
        End Set
    End Property


    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[ProductPricingDate]", ProductPricingDate.DISPLAY_FIELDNAME)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ProductPricingDateDescription() As String
        Get
            Return mDataRow(ProductPricingDate.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' As with the code, Nothing becomes "" and surrounding spaces are removed before
            ' validation and the uniqueness check.
            mDataRow(ProductPricingDate.DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    '''     Stores the date that this record was marked as deleted
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[ProductPricingDate]", ProductPricingDate.FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(ProductPricingDate.FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' Nothing here is the default Date. It is stored as EmptyDateValue so "not deleted"
            ' has one stored form, and RecordIsDeleted is kept in step.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(ProductPricingDate.FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[ProductPricingDate]", ProductPricingDate.FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull is returned as Date.MinValue so callers always receive a Date.
            If IsDBNull(mDataRow(ProductPricingDate.FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return mDataRow(ProductPricingDate.FieldNames.CreatedDateTime)
            End If
        End Get
    End Property


    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[ProductPricingDate]", ProductPricingDate.FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' A record not yet inserted has no timestamp, so this returns Nothing until the first
            ' save reads one back.
            If IsDBNull(mDataRow(ProductPricingDate.FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            End If
            Return mDataRow(ProductPricingDate.FieldNames.ConcurTimeStamp)
        End Get
        Set(ByVal value As Byte())
            mDataRow(ProductPricingDate.FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
#End Region

#Region "Standardised Full-Record Functions"

    Public Overrides Sub AddNew()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        Me.mDataRow = CreateDataRow()
        ' The INSERT does not list CreatedDateTime, so this local time exists only in memory. The
        ' stored value is what the record shows after it is reopened.
        Me.mDataRow("CreatedDateTime") = Now
        Me.mDataRow(ProductPricingDate.FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    '''     Sets the DataRow to contain New field values with Zeros dates in new
    '''     Row and Marks the row as being new.  
    ''' </summary>
    Public Overrides Sub Clone()
        'Sets the object to clone the current object so it can be treated as "New" but
        'with existing property values retained, and with the unique name fields disabled.
        Me.mbIsNew = True
        Me.OldId = 0
        ' Setting Id and OldId to 0 makes the next save an INSERT. Code, description,
        ' CreatedDateTime and ConcurTimeStamp are kept. Because the code is unchanged, the
        ' uniqueness check rejects the clone until the code is edited.
        Me.mDataRow(ProductPricingDate.FieldNames.ProductPricingDateId) = 0
    End Sub


#Region "Record Exists (additional overloads)"
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ''Can code conditional RecordExists overrides here
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False here rather than reaching CInt, which would throw.
        If IsDBNull(value) Then Return False
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        With datFilterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return RecordExists(datFilterArgs)
    End Function
#End Region

    ''' <summary>
    '''     Public overridable version of the InitDataRow function that will call the Common Private
    '''     one while can be called by child classes.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        'Call overridable version of function - can be called by Child classes
        Dim datRow As DataRow = (New ProductPricingDate(Me.mSysArgs, Me.mDbTransaction)).mDataTable.NewRow
        ' The template row comes from a fresh instance's empty table, so it carries the defaults
        ' set in mDataTableInit.
        InitDataRow(dataRow, datRow, ProductPricingDate.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function



    ''' <summary>
    '''     Returns an array of the column names for the table    
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return ProductPricingDate.FieldNames.ToArray
    End Function

#Region "OpenRecordByPrimaryKey and FilterArgument overloads"
    ''' <summary>
    '''     Creates a row based on the connection string, database and Id This 
    '''     is used as most new business objects have an option of just ID to open the record
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) _
     As IMethodResult
        ' Id 0 means an unsaved record, so nothing is looked up.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        With datFilterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return OpenRecordByFilterArguments(datFilterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    '''     Opens the record based on the Unique Primary Code Field
    ''' </summary>
    Public Overloads Function OpenRecordByProductPricingDateCode(ByVal productPricingDateCode As String) As IMethodResult
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        With datFilterArgs
            .ClearFilterParameters()
            .ProductPricingDateCode() = productPricingDateCode
        End With
        Return OpenRecordByFilterArguments(datFilterArgs)
    End Function
#End Region

#Region "Record Exists based on Unique Field(s)"

    Public Function RecordExistsForProductPricingDateCode(ByVal productPricingDateCode As String) As Boolean
        'Checks whether a record exists with the unique Primary Key
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        With datFilterArgs
            .ClearFilterParameters()
            .ProductPricingDateCode() = productPricingDateCode
        End With
        Return RecordExists(datFilterArgs)
    End Function

#End Region

#Region "Save"
    ''' <summary>
    '''     Uses the property fields in the class to either insert or update the database
    '''     All classes other than Views contain Primary Keys start with TableName and ending
    '''     in Id and so must not be updated by the user
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim rtnMethodResult As IMethodResult
        rtnMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        ' The action is fixed before saving because mbIsNew is cleared once the save succeeds.
        ' Working it out afterwards would always give Update.
        If Me.mbIsNew = True Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.AddNew
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Client and WebClient send the whole object through DalvaVanProvider. Validation, the SQL
        ' and the audit run at the far end, and only a successful remote save is broadcast from
        ' here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Client
                'Cannot access the RadServiceDataProvider from a non Web/Client project
                'Therefore this class MUST be a remote business object
                Dim rtnResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, rtnResult.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Me.Broadcast(zalbeRexAction, Me.ID)
                    End If
                    rtnResult.Result = IMethodResult.MethodResultStatus.Success
                    rtnMethodResult = rtnResult
                Else
                    rtnResult.Result = IMethodResult.MethodResultStatus.RemoteFailure
                    rtnMethodResult = rtnResult
                End If
            Case Else
                ' Reset at the start so a flag left by an earlier concurrency failure does not
                ' outlive this attempt.
                Me.ReOpenRequired = False
                Dim lstValidationResult As List(Of IValidateRecordResult)
                lstValidationResult = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(lstValidationResult)
                If lstValidationResult.Count > 0 Then
                    rtnMethodResult = New MethodResult(lstValidationResult)
                Else
                    ' With no changes the save returns Success after validation has run. It sends
                    ' no SQL, writes no audit and broadcasts nothing.
                    If Not Me.HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    Try
                        'Saves the record, and also checks for concurrency issues
                        Dim datCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, Me.mbIsNew)
                        Dim intNumberAffected As Integer
                        intNumberAffected = Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, datCommand)
                        ' Zero rows affected means the WHERE found no row with this key and
                        ' timestamp. ReOpenRequired tells the caller to reload before trying
                        ' again.
                        If intNumberAffected = 0 Then
                            Me.ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
                        Else
                            'Sets the Id (on insert) - only occurs if the returnId is requested by the command
                            If Me.mbIsNew = True Then
                                ' Only an insert needs the new key. For an update ReturnId merely
                                ' echoes WhereId.
                                Me.mDataRow(ProductPricingDate.FieldNames.ProductPricingDateId) = CInt(mDb.GetParameterValue(datCommand, "ReturnId"))
                            End If
                            'Sets the Timestamp (on insert/update) - only occurs if the ConcurTimestamp was selected when the record is updated
                            'This could be further enhanced to check that the ConcurTimeStamp property in the DataRow is not empty
                            If ProductPricingDate.FieldNames.ConcurTimeStamp.Length > 0 Then
                                ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new
                                ' timestamp is always copied back. Without it the next update
                                ' would fail the timestamp match.
                                Me.mDataRow(ProductPricingDate.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(datCommand, "ConcurTimeStamp")
                            End If
                        End If
                        ' Audit, then AcceptChanges, then broadcast. OldId and mbIsNew are updated
                        ' last, so a later save issues an UPDATE keyed on the new Id.
                        Me.SaveRecordAudit(zalbeRexAction)
                        Me.mDataRow.AcceptChanges()
                        If broadCastEvents = True Then
                            Me.Broadcast(zalbeRexAction, Me.ID)
                        End If
                        Me.OldId = Me.ID
                        Me.mbIsNew = False
                        rtnMethodResult.Result = IMethodResult.MethodResultStatus.Success
                    Catch exp As Exception
                        ' On an exception mbIsNew and OldId are left unchanged, so a retry repeats
                        ' the same insert or update.
                        rtnMethodResult = New MethodResult("Error Saving Product Pricing Date", exp)
                    End Try
                End If
        End Select
        Return rtnMethodResult
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim rtnResult As IMethodResult
        Dim datFilterArgs As FilterArguments
        Dim i As Integer
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
                'This class MUST be a remote business object
                Dim mResult As New MethodResult
                ' The remote provider handles the whole checked list. Success or RemoteFailure
                ' comes back from its boolean result.
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mResult.ErrorMessage) = True Then
                    mResult.Result = IMethodResult.MethodResultStatus.Success
                    rtnResult = mResult
                Else
                    mResult.Result = IMethodResult.MethodResultStatus.RemoteFailure
                    rtnResult = mResult
                End If

            Case Else
                Dim intParentId As Integer
                intParentId = CInt(parentId)
                datFilterArgs = New FilterArguments
                With datFilterArgs
                    For i = 0 To checkedValues.Length - 1
                        Dim intValue As Integer = CInt(checkedValues(i))
                        'Save each record which is not already saved
                        .ClearFilterParameters()
                        If RecordExists(datFilterArgs) = False Then
                            AddNew()
                            Dim result As IMethodResult = Me.SaveRecord(False)
                            ' Processing stops at the first failed save. Records already saved in
                            ' the loop are not undone here.
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                    For i = 0 To unCheckedValues.Length - 1
                        Dim intValue As Integer = CInt(unCheckedValues(i))
                        ''Delete each record which you cannot find in the list above
                        .ClearFilterParameters()
                        .Id = intValue
                        If RecordExists(datFilterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop and affects
                            ' later DeleteRecord calls on it.
                            Me.EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(datFilterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                End With
                rtnResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
        Return rtnResult
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCommand As DbCommand
        ' The INSERT or UPDATE choice follows mbIsNew, while bIsInsert sets the timestamp
        ' parameter direction. SaveRecord passes mbIsNew for both, so the two agree.
        If Me.mbIsNew = True Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        ' The parameter names come from FieldNames and must match the @ placeholders in the INSERT
        ' and in SaveRecordUpdateSQLGet.
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim strSQL As New StringBuilder
        strSQL.Append("INSERT INTO [dbo].[ProductPricingDate](")
        strSQL.Append(ProductPricingDate.FieldNames.ProductPricingDateCode)
        strSQL.Append(", ").Append(ProductPricingDate.FieldNames.ProductPricingDateDescription)
        strSQL.Append(", ").Append(ProductPricingDate.FieldNames.DeletedDate)
        strSQL.Append(") VALUES(")
        strSQL.Append(" @").Append(ProductPricingDate.FieldNames.ProductPricingDateCode)
        strSQL.Append(", @").Append(ProductPricingDate.FieldNames.ProductPricingDateDescription)
        strSQL.Append(", @").Append(ProductPricingDate.FieldNames.DeletedDate)
        ' SCOPE_IDENTITY() gives the identity created by this INSERT in this scope. Within the
        ' same batch it hands back the new key as @ReturnId and the server-generated
        ' ConcurTimeStamp, which the save copies into the DataRow. Both output parameters must
        ' exist on the command, or the batch fails.
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductPricingDate] WHERE ProductPricingDateId= SCOPE_IDENTITY()")
        Dim dbCommand As DbCommand
        dbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        Return dbCommand
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim strSQL As New StringBuilder
        strSQL.Append("UPDATE [dbo].[ProductPricingDate] SET ")
        strSQL.Append(Me.SaveRecordUpdateSQLGet)
        ' The UPDATE matches a row only when both the key and the stored ConcurTimeStamp still
        ' equal the values this object read. If another user saved in between, no row is updated,
        ' the affected count is zero, and the save reports ConcurrencyFailure. The trailing SELECT
        ' then writes the row's new timestamp back through the InputOutput parameter.
        strSQL.Append(" WHERE ProductPricingDateId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductPricingDate] WHERE ProductPricingDateId=@WhereId")
        Dim datCommand As DbCommand
        datCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' The row is located by OldId, the key it was opened or last saved with, not by the
        ' current ID. OldId is set by the RecordData setter and after each successful save.
        myDb.AddInParameter(datCommand, "WhereId", DbType.Int32, Me.OldId)
        Return datCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        'Adds the parameters common to both updates and inserts
        myDb.AddInParameter(myDbCommand, ProductPricingDate.FieldNames.ProductPricingDateCode, DbType.String, Me.ProductPricingDateCode)
        myDb.AddInParameter(myDbCommand, ProductPricingDate.FieldNames.ProductPricingDateDescription, DbType.String, Me.ProductPricingDateDescription)
        myDb.AddInParameter(myDbCommand, ProductPricingDate.FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        'ADO does not bind output parameters (except timestamp) so create it manually
        Dim datParameter As SqlParameter
        ' This parameter is added straight onto the SqlCommand, so the command must be a
        ' SqlCommand or DirectCast throws InvalidCastException. For an insert it is output only.
        ' For an update it is InputOutput, so the WHERE compares the held timestamp and the SELECT
        ' replaces it.
        datParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert = True Then
            datParameter.Direction = ParameterDirection.Output
        Else
            datParameter.Direction = ParameterDirection.InputOutput
            datParameter.Value = Me.ConcurTimeStamp
        End If
        ' Size 4 is the byte width of the Int32 key.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region "Validate"

    ''' <summary>
    '''     Validates the and returns an arraylist of errors.  No Exception is thrown here
    '''     The error property of the record is not filled here
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim lstErrors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.ProductPricingDateCode) Then
            lstErrors.Add(New ValidateRecordResult(FieldNames.ProductPricingDateCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.ProductPricingDateDescription) Then
            lstErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return lstErrors
    End Function

    ''' <summary>
    '''     Can be overridden for those conditions where they have already been
    '''     called by ValidateRecordWithStoredProc
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        With datFilterArgs
            ' Clearing the filter parameters removes the default DeletedDate parameter.
            ' Soft-deleted rows therefore also block reuse of a code, which is why the message
            ' says to look for deleted records.
            .ClearFilterParameters()
            .ProductPricingDateCode = Me.ProductPricingDateCode
            ' Excluding the record's own Id stops a saved record counting itself as a duplicate.
            ' For a new record ID is 0, so every row with the same code counts.
            .Id("<>") = CInt(Me.ID)
        End With
        If Me.RecordCount(datFilterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductPricingDateCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If


        ' A stale timestamp is reported here as a field error, before any UPDATE is tried. The
        ' WHERE clause of the UPDATE still guards against a change made between this check and the
        ' save.
        If Not Me.IsTimeStampCurrent() Then
            'Catch concurrency issues here as reopening the record is the best outcome
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ProductPricingDate.ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If Len(ProductPricingDate.FieldNames.ConcurTimeStamp) = 0 Then Return True
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        With datFilterArgs
            .ClearFilterParameters()
            ' The check uses OldId so it compares against the stored row this object was read
            ' from.
            .Id() = CInt(Me.OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(datFilterArgs)
    End Function
#End Region

#Region "Delete Functions"
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero. A zero of another numeric type or the
        ' string "0" passes this check.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where ProductPricingDateId has not been specified.")


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Client
                Dim rtnResult As IMethodResult
                rtnResult = New MethodResult
                ' The remote side performs the whole delete. Only a successful result is broadcast
                ' from here.
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, rtnResult.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    rtnResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rtnResult.Result = IMethodResult.MethodResultStatus.RemoteFailure
                End If
                Return rtnResult
            Case Else
                Try
                    Dim rtnResult As IMethodResult
                    rtnResult = Me.OpenRecord(value)

                    'Retrieve LastUpdate date here so we minimise concurrency problems
                    If rtnResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    If rtnResult.Result <> IMethodResult.MethodResultStatus.Success Then Return rtnResult

                    'Checks whether the record is OK to delete - usually used where foreign keys in other tables exist
                    rtnResult = DeleteRecordOK(value, True)
                    If rtnResult.Result <> IMethodResult.MethodResultStatus.Success Then Return rtnResult

                    'First delete all children of this record
                    rtnResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If rtnResult.Result <> IMethodResult.MethodResultStatus.Success Then Return rtnResult

                    'Could use an Update here which only updates the DeletedDate field instead of doing a physical delete
                    Dim datFilterArgs As New ProductPricingDate.FilterArguments
                    With datFilterArgs
                        .ClearFilterParameters()
                        .Id() = CInt(value)
                    End With

                    ' The Id filter was cleared of the default DeletedDate parameter, so the
                    ' command targets this Id whether or not it is already marked deleted.
                    Using datDeleteCommand As DbCommand = CreateDeleteDbCommand(datFilterArgs)
                        Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, datDeleteCommand)
                    End Using

                    Me.RecordIsDeleted = True

                    Me.DeleteRecordAudit()

                    If broadCastEvents = True Then
                        ' The broadcast carries the value passed in, not Me.ID.
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch SQLExcep As SqlException
                    If SQLExcep.Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(SQLExcep.Message), SQLExcep)
                    End If
                    Return New MethodResult("Error Deleting 'Product Pricing Date' Record: " & SQLExcep.Message, SQLExcep)
                Catch exp As Exception
                    Return New MethodResult("Error Deleting 'Product Pricing Date' Record: " & exp.Message, exp)
                End Try
        End Select
    End Function
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim rtnMethodResult As IMethodResult
        Dim rtnResult As MethodResult
        rtnResult = New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Client
                'This class MUST be a remote business object
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rtnResult.ErrorMessage, rtnResult.WarningMessage, ignoreWarnings) = True Then
                    rtnResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rtnResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                rtnMethodResult = rtnResult
            Case Else
                'Can code (hard or) soft business logic here:
                Dim strMessage As String
                strMessage = Me.ClassNameAsWords

                ' An error always wins. With ignoreWarnings set the result is Success, and
                ' otherwise a warning alone makes the result the still-Failed rtnResult.
                If Len(rtnResult.ErrorMessage) > 0 Then

                    rtnMethodResult = rtnResult
                ElseIf ignoreWarnings Then
                    rtnMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(rtnResult.WarningMessage) > 0 Then
                    rtnMethodResult = rtnResult
                Else
                    rtnResult.Result = IMethodResult.MethodResultStatus.Success
                    rtnMethodResult = rtnResult
                End If
        End Select
        Return rtnMethodResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The instance passed on is built from mSysArgs only, so it does not carry this object's
        ' DbTransaction.
        Return DeleteRecordsByIds(New ProductPricingDate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        ' The filter is not cleared, so the default DeletedDate parameter added by the
        ' FilterArguments constructor still applies.
        Return DeleteRecordsByFilterArguments(datFilterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            'Refers to child classes for deletion - within this class
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch exp As Exception
            Return New MethodResult("Error deleting child records for Product Pricing Date", exp)
        End Try
    End Function

    ''' <summary>
    ''' function with a parameter which is the class FilterArguments, used to enforce the
    ''' removal of the Filter Parameters when running an enforced delete, since the
    ''' filter parameters would restrict to undeleted records only (thus preventing the delete)
    ''' </summary>
    Private Function GetDeleteFilterArguments() As ProductPricingDate.FilterArguments
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        'This is a enforceable delete so it removes any filter parameters so that all records can be deleted
        If Me.EnforceDelete Then datFilterArgs.ClearFilterParameters()
        Return datFilterArgs
    End Function

#End Region

#Region "ReActivate Record"
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Standard case which reactivates a record by setting its DeletedDate to EmptyDateValue
        'Please note that this does not happen automatically for records not marked as deleted
        'with the UsesDeletedDate property set to True.
        If Not String.IsNullOrEmpty("DeletedDate") Then
            ' A separate instance does the reopen and save, so this object's row and flags are not
            ' touched. It shares the same transaction.
            Dim datProductPricingDate As New ProductPricingDate(Me.mSysArgs, Me.mDbTransaction)
            Dim datMethodResult As IMethodResult = datProductPricingDate.OpenRecord(value)
            ' Failures here throw ApplicationException with the result's message instead of
            ' returning a result.
            If datMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(datMethodResult.ErrorMessage)
            ' Child reactivation is given a time one minute before the parent's DeletedDate. For
            ' example, a parent deleted at 10:30 passes 10:29.
            Dim dtDeletedDate As Date = datProductPricingDate.DeletedDate.AddMinutes(-1)
            datProductPricingDate.DeletedDate = Constants.EmptyDateValue
            datMethodResult = datProductPricingDate.SaveRecord()
            If datMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(datMethodResult.ErrorMessage)
            ReActivateChildRecords(value, dtDeletedDate)
        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        'This code is replaced for child classes which have entities which need to be reactivated whenever
        'a parent is reactivated.
    End Sub
#End Region

#End Region

#Region "List functions for:  IQueryable, DataTable, FetchList and FetchListForComboControl"

#Region "IQueryable"


    Public Function ProductPricingDates() As IQueryable(Of ProductPricingDate)
        'This improved function replaces List as IQueryable used prior to October 2015
        Return ProductPricingDates(New ProductPricingDate.FilterArguments)
    End Function

    Private Function ProductPricingDates(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductPricingDate)
        'This improved function replaces List as IQueryable used prior to October 2015
        Dim records As New List(Of ProductPricingDate)
        Dim strSQL As String = "SELECT  ProductPricingDateId, ProductPricingDateCode, ProductPricingDateDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductPricingDate]"
        Dim datTable As DataTable
        ' Each row read becomes its own ProductPricingDate in this transaction through
        ' OpenRecordByDataRow.
        Using datCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, strSQL, String.Empty)
            datTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, datCommand)
        End Using
        For Each datRow As DataRow In datTable.Rows
            Dim record As New ProductPricingDate(Me.mSysArgs, Me.mDbTransaction)
            record.OpenRecordByDataRow(datRow)
            records.Add(record)
        Next
        ' The query has already run. Further LINQ on the result is evaluated in memory over the
        ' loaded rows, not sent to the database.
        Return records.ToArray.AsQueryable
    End Function
#End Region

#Region "DataTable"

    Public Overrides Function ListAsDataTable() As DataTable
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        Return ListAsDataTable(datFilterArgs)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Client
                'This class MUST be a remote business object
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim strList As String
                Dim strOptionalListOrderBy As String
                Dim strParentList As String
                Dim strWhereSearch As String
                ' In VB a Nothing string equals "", so a Nothing OptionalStringArgument takes this
                ' branch. Any other value throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        strList = ProductPricingDate.LIST_SQL
                        strOptionalListOrderBy = ProductPricingDate.LIST_SQL_ORDER_BY
                        strParentList = ""
                    Case Else
                        Throw New SystemException($"filterArgs.OptionalStringArgument not supported.")
                End Select
                strWhereSearch = Data.CreateWhereFromArrayList(filterArgs)
                Dim datTable As DataTable
                Using datCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, strList, strWhereSearch, strOptionalListOrderBy, strParentList)
                    datTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, datCommand)
                End Using
                Return datTable
        End Select
    End Function
#End Region

#Region "FetchListForComboControl"
    Public Overrides Function FetchListForComboControl() As DataTable
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        Return FetchListForComboControl(datFilterArgs)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        'NOTE THAT THE FILTERARGS IS OF TYPE IFILTERARGUMENTS - THE INTERFACE TO THE BASEFILTERARGUMENTS CLASS
        'ANY PROPERTIES SPECIFIC TO THE CLASS MUST BE CAST BACK TO FilterArguments 
        Dim strFetchListOrderBySql As String
        Dim strFetchListFieldListSql As String
        Dim strFetchListFromSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strFetchListFieldListSql = ""
                strFetchListOrderBySql = ""
                strFetchListFromSql = "SELECT  [dbo].[ProductPricingDate].ProductPricingDateId As [ID], [dbo].[ProductPricingDate].ProductPricingDateDescription AS [Code] FROM [dbo].[ProductPricingDate]"
                strFetchListOrderBySql = " ORDER BY [dbo].[ProductPricingDate].ProductPricingDateCode ASC"
                strFetchListFromSql = "SELECT  [dbo].[ProductPricingDate].ProductPricingDateId As [ID], [dbo].[ProductPricingDate].ProductPricingDateDescription AS [Code] FROM [dbo].[ProductPricingDate]"
            Case Else
                Throw New SystemException($"filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strFetchListSearchFromSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strFetchListFromSql, strFetchListSearchFromSql, strFetchListOrderBySql, strFetchListFieldListSql)
    End Function

    ''' <summary>
    '''     FetchListTestUnique applies to the FetchList function (and overloads,
    '''     or to FetchListForComboControl
    '''     Its purpose is reduce the number of returned rows in cases where
    '''     not all fields in the Field List SQL make the row unique and
    '''     therefore result in duplicate rows.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        'This function provides the user with the capability
        'of checking the uniqueness of records (in FetchList and
        'FetchListForComboControl) with more than one field in the list of returned fields.
        'This disambiguates potentially similar records: for example
        'Phone: 02 9994343 2016-02-12 10:34 and Phone: 02 9994343 2016-02-12 14:53
        Dim strFieldNames() As String

        ' Rows count as duplicates only when their ProductPricingDateCode is the same.
        strFieldNames = {FieldNames.ProductPricingDateCode}

        Dim MappedFieldNames() As String
        MappedFieldNames = Me.GetMappedFieldNames(strFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, MappedFieldNames)
    End Function

#End Region

#Region "FetchList (+ Overloads)"
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim strFetchListOrderBySql As String = String.Empty
        Return FetchList(filterArgs, strFetchListOrderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        'NOTE THAT THE FILTERARGS IS OF TYPE IFILTERARGUMENTS - THE INTERFACE TO THE BASEFILTERARGUMENTS CLASS
        'ANY PROPERTIES SPECIFIC TO THE CLASS MUST BE CAST BACK TO filterArgs 
        If filterArgs Is Nothing Then filterArgs = New ProductPricingDate.FilterArguments

        Dim strFetchListFieldListSql As String
        Dim strFetchListFromSql As String
        Dim strFetchListSearchFromSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strFetchListFieldListSql = "SELECT [dbo].[ProductPricingDate].ProductPricingDateId AS [ID], [dbo].[ProductPricingDate].ProductPricingDateCode AS [Code], [dbo].[ProductPricingDate].ProductPricingDateDescription AS [Description], [dbo].[ProductPricingDate].DeletedDate AS [Deleted Date], [dbo].[ProductPricingDate].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductPricingDate] "
                strFetchListFromSql = ""
            Case Else
                Throw New SystemException($"filterArgs.OptionalStringArgument not supported.")
        End Select
        strFetchListSearchFromSql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strFetchListFieldListSql, strFetchListSearchFromSql, orderBySql, strFetchListFromSql)
    End Function
#End Region

#End Region

#Region "FetchDataSet + PerformGenericFunction - DATASET based calls"
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Client
                'This class MUST be a remote business object
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        ' Every fetch name is unsupported here, so a local call always throws.
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Client
                'This class MUST be a remote business object
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' Unlike FetchDataSet, an unknown name does not throw; it sets errmsg and
                        ' returns False.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Client
                'This class MUST be a remote business object
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        ' An unknown name is reported through errMsg with a False return, not an
                        ' exception.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region


#Region "OPTIONAL Helper function to return a generic type list (List(Of [ClassName])"
    Public Function ListAsProductPricingDates() As List(Of ProductPricingDate)
        Return ListAsProductPricingDates(Nothing)
    End Function

    Private Function ListAsProductPricingDates(ByVal filterArgs As IFilterArguments) As List(Of ProductPricingDate)
        Dim records As New List(Of ProductPricingDate)
        Dim strSQL As String = "SELECT  ProductPricingDateId, ProductPricingDateCode, ProductPricingDateDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductPricingDate]"
        Dim datTable As DataTable
        Using datCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, strSQL, String.Empty)
            datTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, datCommand)
        End Using
        For Each datRow As DataRow In datTable.Rows
            Dim record As New ProductPricingDate(Me.mSysArgs, Me.mDbTransaction)
            record.OpenRecordByDataRow(datRow)
            records.Add(record)
        Next
        Return records
    End Function

#End Region

#Region "Partial List functions for:  IQueryable, DataTable, List(Of _Class_),  FetchListForComboControl and RecordCountt)"
#Region "Partial IQueryable"

    ' In the past list as datatable by DeletedDate was used almost exclusively by external services (e.g. MyOb)
    ' It is intended in the future to replace this with a IQueryable service version (e.g. ProductPricingDateByDeletedDate
    Public Function ProductPricingDatesByDeletedDate(ByVal value As Date) As IQueryable(Of ProductPricingDate)
        'This is a horrible language hack so we can apply
        'the RadBinder pattern to IQueryables
        'For first time uses this is useless but will prevent many avoidable errors later
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        ' ">=" returns records whose DeletedDate is on or after the given date.
        datFilterArgs.DeletedDate(">=") = value
        Return ProductPricingDates(datFilterArgs)
    End Function

#End Region

#Region "DataTable"

    ' In the past list as datatable by DeletedDate was used almost exclusively by external services (e.g. MyOb)
    ' It is intended in the future to replace this with an IQueryable service version (e.g. ProductPricingDateByDeletedDate
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        datFilterArgs.DeletedDate(">=") = value
        'This is a horrible language hack so we can apply
        'the RadBinder pattern for partial lists into other code
        'For first time uses this is useless but will prevent many avoidable errors later
        Return ListAsDataTable(datFilterArgs)
    End Function

#End Region

#Region "List of T"

    ' In the past list as datatable by DeletedDate was used almost exclusively by external services (e.g. MyOb)
    ' and was replaced in 2016 with a List of ProductPricingDate
    Public Function ListAsProductPricingDatesByDeletedDate(ByVal value As Date) As List(Of ProductPricingDate)
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        datFilterArgs.DeletedDate(">=") = value
        'This is a horrible language hack so we can apply
        'List of ProductPricingDate the RadBinder pattern for partial lists into other code
        'For first time uses this is useless but will prevent many avoidable errors later
        Return ListAsProductPricingDates(datFilterArgs)
    End Function

#End Region

#Region "FetchListForComboControl"
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        datFilterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(datFilterArgs)
    End Function
#End Region

#Region "Record Count"
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim datFilterArgs As New ProductPricingDate.FilterArguments
        datFilterArgs.DeletedDate(">=") = value
        Return RecordCount(datFilterArgs)
    End Function
#End Region

#End Region

#End Region

#Region "Field Names"
    Public Class FieldNames
        Public Const Id As String = "ProductPricingDateId"
        Public Const ProductPricingDateId As String = "ProductPricingDateId"
        Public Const ProductPricingDateCode As String = "ProductPricingDateCode"
        Public Const ProductPricingDateDescription As String = "ProductPricingDateDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Keep this in step with GetOpenRecordSelect and the list queries, which select the same
        ''' six columns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductPricingDateId, ProductPricingDateCode, ProductPricingDateDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductPricingDate]"

        Public Shared Function ToArray() As String()
            ' The order matches the columns built in mDataTableInit. GetFieldNames and InitDataRow
            ' both use this list.
            Return New String() {ProductPricingDateId, ProductPricingDateCode, ProductPricingDateDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

    Public Enum ProductPricingDateIndex As Integer
        Undefined = 0
        RequiredByDate = 1
        OrderDate = 2
    End Enum
#End Region

End Class
