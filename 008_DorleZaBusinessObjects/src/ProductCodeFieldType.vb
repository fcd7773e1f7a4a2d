Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' A Product Code Field Type
''' </summary>
''' <remarks>Do not modify this class in anyway. If changes are required they should be made through the ProductCodeFieldType class</remarks>
<DataContract()>
Public Class ProductCodeFieldType
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME = "ProductCodeFieldTypeDescription"
    Public Const ClassNameToText = "Product Code Field Type"
    Public Const TABLE_NAME = "[dbo].[ProductCodeFieldType]"
    Public SkipDbUniquesness As Boolean

    'Concurrency Error Messages
    '****************************
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The description column is aliased with spaces, so rows from ListAsDataTable expose "Product
    ''' Code Field Type Description", not the field name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductCodeFieldTypeId, ProductCodeFieldTypeDescription As [Product Code Field Type Description] FROM [dbo].[ProductCodeFieldType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductCodeFieldTypeDescription"

    ''' <summary>
    ''' Descriminated union type values for Product Code Field Type
    ''' </summary>
    ''' 
    Public Enum ProductCodeFieldTypeIndex
        ''' <summary>
        ''' Undefined shares the value 0 with the id an unsaved record carries.
        ''' </summary>
        Undefined = 0
        Na = -1
        ProductCode = 1
        ProductDescription = 2
    End Enum

#Region "Generated Code"

#Region "FilterArguments"
    ''' <summary>
    ''' Filter conditions are keyed by table and column. The optional arithOperator on each property
    ''' sets the comparison used when the condition is written; the getters ignore it.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property [Id](Optional arithOperator As String = "=") As Integer
            Get
                ' An unset Id filter reads as 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductCodeFieldTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductCodeFieldTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductCodeFieldTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                ' An unset date filter reads as DateTime.MinValue.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The default DeletedDate parameter is added here. Lookups that call ClearFilterParameters
        ''' straight after construction drop it; callers that use a fresh instance as is keep it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class
#End Region

#Region "FieldNames"
    Public Class FieldNames
        Public Const Id As String = "ProductCodeFieldTypeId"
        Public Const ProductCodeFieldTypeId As String = "ProductCodeFieldTypeId"
        Public Const ProductCodeFieldTypeDescription As String = "ProductCodeFieldTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Keep this column list in step with GetOpenRecordSelect and the SELECTs in
        ''' ProductCodeFieldTypes and ListAsProductCodeFieldTypes.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductCodeFieldTypeId, ProductCodeFieldTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeFieldType]"

        ''' <summary>
        ''' Names and order match the columns built in mDataTableInit and OpenRecordSelect;
        ''' InitDataRow copies exactly these fields.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"ProductCodeFieldTypeId", "ProductCodeFieldTypeDescription", DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
#End Region

    ''' <summary>
    ''' Create a new instance of the FilterArguments class for Product Code Field Type
    ''' </summary>
    ''' <returns>Instance of FilterArguments class for Product Code Field Type</returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Returns the Product Code Field Type Database Fieldname for the specified property
    ''' </summary>
    ''' <param name="m">Property</param>
    ''' <returns>Product Code Field Type Database Fieldname</returns>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Only these property names can appear in filter expressions; the match is case-sensitive,
        ' so "Id" throws while "ID" maps to the key.
        Select Case m.Name
            Case "ID" : Return "ProductCodeFieldTypeId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Gets a flag which indicates if the Generic UI is enabled for this class
    ''' Enabled: Fetch to DataTable, Open Record and Record Exists By Id exist
    ''' </summary>
    ''' <value>Indicates if Generic UI enabled for this class</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the Main Description associated to this object
    ''' </summary>
    ''' <returns>Product Code Field Type's Description</returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Returns a string that represents this Product Code Field Type
    ''' </summary>
    ''' <value>Product Code Field Type Description</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is empty at this point, so no separator is ever added and the result
            ' equals the description.
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If

            sb.Append(ProductCodeFieldTypeDescription)
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Gets the unique key used in the fetch lists
    ''' ID is this has no ID property
    ''' </summary>
    ''' <value>The Product Code Field Type</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Gets the Primary Key of this class
    ''' </summary>
    ''' <value>The Product Code Field Type</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ProductCodeFieldTypeId"
        End Get
    End Property

    ''' <summary>
    ''' The Value Member
    ''' </summary>
    ''' <value>The Product Code Field Type Id field</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ProductCodeFieldTypeId"
        End Get
    End Property

    ''' <summary>
    ''' The Display Member
    ''' </summary>
    ''' <value>The Product Code Field Type Description field</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The Table Name
    ''' </summary>
    ''' <value>The Product Code Field Type Table Name</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Gets a flag which indicates if the object has been updated
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Gets or Sets the Product Code Field Type Id
    ''' </summary>
    ''' <value>The Product Code Field Type Id as an Object</value>
    ''' <remarks></remarks>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, the same as an unsaved record.
            If IsDBNull(mDataRow("ProductCodeFieldTypeId")) Then
                Return 0
            Else
                Return mDataRow("ProductCodeFieldTypeId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ProductCodeFieldTypeId") = DBNull.Value
            Else
                mDataRow("ProductCodeFieldTypeId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the Product Code Field Type Description
    ''' </summary>
    ''' <value>The Product Code Field Type Description</value>
    ''' <remarks></remarks>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ProductCodeFieldTypeDescription() As String
        Get
            ' The column defaults to "" for new rows. A DBNull loaded into this column would make
            ' CStr throw.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Trim removes leading and trailing spaces before storing, and a Nothing argument is
            ' stored as "". Duplicate checks therefore compare trimmed text.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the Deleted Date
    ''' </summary>
    ''' <value>The Deleted Date</value>
    ''' <remarks></remarks>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As DateTime)
            ' MinValue, the default of an unset DateTime, is treated as not deleted and stored as
            ' the empty marker. RecordIsDeleted follows whatever value is stored.
            If value = DateTime.MinValue Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the Created Date Time
    ''' </summary>
    ''' <value>The Created Date Time</value>
    ''' <remarks></remarks>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The table gives this column no default, so rows not created through AddNew may hold
            ' DBNull, reported as MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets or Sets the Concurrency Time Stamp
    ''' </summary>
    ''' <value>The Concurrency Time Stamp</value>
    ''' <remarks></remarks>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' New rows hold no timestamp, so this returns Nothing until a save or open supplies
            ' one.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#Region "Class Instance Methods"

    ''' <summary>
    ''' Initialises the object to the Add New state
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        mbIsNew = True
        ' OldId 0 and the fresh row send the next save down the INSERT path.
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is not in the INSERT column list, so this Date.Now stays in the buffer
        ' only and is never written by this class.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Initialises the object to the Add New State, based on the record specified
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        ' Every other field is kept, including the description, DeletedDate and ConcurTimeStamp.
        ' Saving the clone unchanged is rejected by the duplicate-description check until the
        ' description is changed.
        mbIsNew = True
        OldId = 0
        mDataRow("ProductCodeFieldTypeId") = 0
    End Sub

    ''' <summary>
    ''' Determines if Record Exists in the database for the given filter arguments
    ''' </summary>
    ''' <param name="filterArgs">Define the records that should be checked</param>
    ''' <returns>Returns True if some exist, False if no records exist</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs as IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Determines if Record Exists in the database with the Product Code Field Type Id set to the value provided
    ''' </summary>
    ''' <param name="value">Product Code Field Type Id as an Object</param>
    ''' <returns>True if the record specified exists, else false</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' Only DBNull is rejected here. Other values go through the Integer conversion of the Id
        ' filter setter.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
        End With
        ' The cast binds the call to the IFilterArguments overload instead of this Object
        ' overload.
        Return RecordExists(CType(filterArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' Create an instance of the DataRow object, setting appropriate fields to the values supplied
    ''' </summary>
    ''' <param name="dataRow">The specified data set is usually the Browse data set used for a Fetch List
    ''' The application needs to provide each column's value which is a field of this DataSet
    ''' DataTable must be the Browse Data row, not the Open Data Row</param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies an empty row shaped by mDataTableInit, so copied fields
        ' start from this class's column defaults.
        Dim temp As DataRow = (New ProductCodeFieldType(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, temp, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Get the Product Code Field Type ID that matches the Product Code Field Type provided
    ''' </summary>
    ''' <param name="value">The Product Code Field Type to lookup</param>
    ''' <returns>Corresponding Product Code Field Type ID</returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Return an array of all the field names in the dataset
    ''' </summary>
    ''' <returns>String array of fieldnames</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Opens the record based on the Product Code Field Type Id passed as an object
    ''' </summary>
    ''' <param name="value">Specifies the ID of the record to be opened</param>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so Nothing fails here with this message. DBNull or
        ' non-numeric text throws InvalidCastException from CInt instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record(s) based on the filter arguments passed
    ''' Uses the FilterArguments class to specify what property values to filter on
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments that define what data is to be opened</param>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record(s) based on the Key(s)
    ''' </summary>
    ''' <param name="productCodeFieldTypeDescription">Specifies the Description of the record(s) to be opened</param>
    ''' <remarks></remarks>
    Public Function OpenRecordByProductCodeFieldTypeDescription(ByVal productCodeFieldTypeDescription As String) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The argument is used as given and is not trimmed the way values stored through the
            ' property setter are.
            .ProductCodeFieldTypeDescription = productCodeFieldTypeDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Does a record exist based on the Keys
    ''' </summary>
    ''' <param name="productCodeFieldTypeDescription">Specifies the Product Code Field Type Description.</param>
    ''' <remarks></remarks>
    Public Function RecordExistsForProductCodeFieldTypeDescription(ByVal productCodeFieldTypeDescription As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductCodeFieldTypeDescription = productCodeFieldTypeDescription
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Saves the data in the buffer by either insert or update as required
    ''' </summary>
    ''' <remarks></remarks>
    Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the data in the buffer by either insert or update as required
    ''' </summary>
    ''' <param name="broadCastEvents">Should events be broadcast for this save</param>
    ''' <remarks></remarks>
    Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult
        Dim soft As IObjectEvents.zalbeRexAction
        ' The action is decided before saving because mbIsNew is cleared once the save succeeds.
        If mbIsNew Then
            soft = IObjectEvents.zalbeRexAction.softINSERT
        Else
            soft = IObjectEvents.zalbeRexAction.softUPDATE
        End If

        ' Mobile clients skip local validation and SQL and hand the record to DalvaVanProvider.
        ' This path leaves mbIsNew, OldId and the row's accepted state as they were.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Android, ISystemArguments.ClientTypeIndex.Mobile
                Dim resultMsg As New MethodResult
                Dim rc As Boolean = (mSysArgs.DalvaVanProvider.SaveRecordData(Me, resultMsg.ErrorMessage))
                If rc Then
                    If broadCastEvents Then Broadcast(soft, ID)
                    resultMsg.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    resultMsg.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return resultMsg
            Case Else
                ' ReOpenRequired is reset on each desktop save and set again only when the write
                ' matches no row.
                ReOpenRequired = False

                ' Field checks and database checks collect into one list. The duplicate and
                ' timestamp queries therefore run even when the description is empty.
                Dim listErrors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(listErrors)
                If listErrors.Count > 0 Then
                    Return New MethodResult(listErrors)
                End If

                ' Validation runs before this test, so an unchanged record that fails validation
                ' still returns its errors. An unchanged valid record returns Pass with no
                ' database write, audit or broadcast.
                If HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

                Try
                    Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim affectedRows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

                    ' An INSERT adds one row. Zero therefore comes from an UPDATE whose id and
                    ' timestamp no longer match, for example when the row changed or disappeared
                    ' after validation.
                    If affectedRows = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordChanged)
                    End If

                    If mbIsNew Then
                        ' ReturnId is the SCOPE_IDENTITY output of the insert batch.
                        mDataRow("ProductCodeFieldTypeId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If

                    'Save the ConcurTimeStamp only if it used in the table
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The literal is not empty, so this always runs. The new timestamp
                        ' replaces the buffered one, which lets the next UPDATE's WHERE clause
                        ' match.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If

                    'Audit Record
                    SaveRecordAudit(soft)

                    ' AcceptChanges runs after SaveRecordAudit, so the audit still sees the row's
                    ' pending changes. Accepting earlier would make the saved row look unchanged.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(soft, ID)

                    ' OldId must be set after the new identity is copied in, so that the next
                    ' save's WHERE clause targets the row just inserted. mbIsNew is cleared last,
                    ' so later saves build an UPDATE.
                    OldId = ID
                    mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Pass

                Catch ex As Exception
                    ' On any exception, mbIsNew and OldId stay as they were and the row is not
                    ' accepted, so a retry issues the same kind of command.
                    result = New MethodResult("Error Saving Product Code Field Type", ex)
                End Try

                Return result
        End Select

    End Function

    ''' <summary>
    ''' Saves the checked list data
    ''' </summary>
    ''' <param name="datObject">Typically the 'parent' object</param>
    ''' <param name="parentObjectTypeName">The type name of the parent object</param>
    ''' <param name="parentId">The parent objests id value</param>
    ''' <param name="checkedValues">The array of ids to be checked</param>
    ''' <param name="unCheckedValues">The array of ids to be unchecked</param>
    ''' <param name="optionalArgument">Not yet used</param>
    ''' <returns>Method result to indicate success/failure of the operation</returns>
    ''' <remarks></remarks>
    Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Android, ISystemArguments.ClientTypeIndex.Mobile
                Dim resultMsg As New MethodResult
                Dim rc As Boolean = (mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, resultMsg.ErrorMessage))
                If rc Then
                    resultMsg.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    resultMsg.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return resultMsg
            Case Else
                Dim rowId As Integer = parentId

                Dim filterargs As New FilterArguments

                With filterargs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim childId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .Id() = childId

                        If Not RecordExists(filterargs) Then
                            AddNew()

                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim childId As Integer = CInt(unCheckedValues(i))

                        .ClearFilterParameters()
                        .Id = childId

                        If RecordExists(filterargs) Then
                            Me.EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterargs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
        End Select

    End Function

    ''' <summary>
    ''' Gets a flag which indicates if the object has any changes
    ''' </summary>
    ''' <value>Indicates if the object has any changes</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Creates a DbCommand suitable for doing an insert or update
    ''' </summary>
    ''' <param name="myDb">Data Access Block Database Class</param>
    ''' <param name="bIsInsert">Flag indicating if the command will be used for an insert or an update</param>
    ''' <returns>DbCommand classed object</returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The INSERT or UPDATE text is chosen by mbIsNew, while bIsInsert only decides the
        ' direction of the timestamp parameter. SaveRecord passes mbIsNew for both, so they agree;
        ' a caller passing a different flag would get UPDATE text with an output-only timestamp,
        ' or the reverse.
        Dim dbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    ''' <summary>
    ''' Creates a DbCommand suitable for doing an insert
    ''' </summary>
    ''' <param name="myDb">Data Access Block Database Class</param>
    ''' <returns>DbCommand classed object</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As StringBuilder = New StringBuilder
        sql.Append("INSERT INTO [dbo].[ProductCodeFieldType](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @ProductCodeFieldTypeDescription")
        sql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created in this batch's own scope, so identities
        ' created by other sessions or triggers are not picked up. The trailing SELECT reads back
        ' the timestamp the database produced for the new row.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductCodeFieldType] WHERE ProductCodeFieldTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' Creates a DbCommand suitable for doing an update
    ''' </summary>
    ''' <param name="myDb">Data Access Block Database Class</param>
    ''' <returns>DbCommand classed object</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As StringBuilder = New StringBuilder
        sql.Append("UPDATE [dbo].[ProductCodeFieldType] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        ' The row is matched on both id and the timestamp held in the buffer. If another user
        ' saved in between, no row matches, ExecuteNonQuery reports 0 rows and SaveRecord returns
        ' RecordChanged. This is the final concurrency guard after IsTimeStampCurrent.
        sql.Append(" WHERE ProductCodeFieldTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' When the UPDATE matches no row, this SELECT still reads the row's latest timestamp into
        ' @ConcurTimeStamp. SaveRecord returns RecordChanged before copying that value, so the
        ' buffer keeps the timestamp it was opened with and the next save fails again until the
        ' record is reopened.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductCodeFieldType] WHERE ProductCodeFieldTypeId=@WhereId")

        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' The row is found by OldId, the id as it was when opened or last saved, not by the
        ' current ID.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
        Return dbCommand
    End Function

    ''' <summary>
    ''' Creates a DbCommand suitable for doing a save
    ''' </summary>
    ''' <param name="myDb">Data Access Block Database Class</param>
    ''' <returns>DbCommand classed object</returns>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Enterprise Library's SQL Server provider adds the "@" prefix, so these names must match
        ' the @-names in the INSERT and UPDATE text.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, ProductCodeFieldTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        Dim myParam As SqlClient.SqlParameter
        ' The cast requires a SqlCommand; any other provider's command throws
        ' InvalidCastException. The size of 14 caps the bytes returned through this parameter, so
        ' timestamps must fit in it.
        myParam = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior timestamp and only reads one back. An update sends the buffered
        ' value for the WHERE test and receives the new one.
        If bIsInsert Then
            myParam.Direction = ParameterDirection.Output
        Else
            myParam.Direction = ParameterDirection.InputOutput
            myParam.Value = ConcurTimeStamp
        End If

        ' Both commands set ReturnId; for an update it is just @WhereId echoed back.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Validates the record to be saved
    ''' </summary>
    ''' <returns>List of ValidateRecordResults that is empty if there are no errors detected, otherwise contains one or more items specifying each problem</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim listErrors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        ' The setter trims, so a description of "   " is stored as "" and fails here. This method
        ' checks only emptiness, not the 50-character limit.
        If String.IsNullOrEmpty(ProductCodeFieldTypeDescription) Then
            listErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return listErrors
    End Function

    ''' <summary>
    ''' Validates the record to be saved against the database
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' ClearFilterParameters comes first, so deleted rows also count as duplicates, as the
        ' message below says. The "<>" on Id excludes the record itself. A new record has ID 0, so
        ' it is compared against every row.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductCodeFieldTypeDescription = ProductCodeFieldTypeDescription
            ' The optional argument picks the comparison operator; here it reads as
            ' "ProductCodeFieldTypeId <> current ID".
            .Id("<>") = ID
        End With
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The check runs before the write; the WHERE clause of the UPDATE repeats it at write
        ' time.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Detects if the underlying record is the same as when it was opened
    ''' </summary>
    ''' <returns>True if underlying record is unchanged, else False if it has</returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is not empty, so this never returns early.
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The stored row is located by OldId, so a record that has not been saved is checked
            ' with id 0.
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return (MyBase.IsTimeStampCurrent(filterArgs))
    End Function

    ''' <summary>
    ''' Delete single record based on Id passed
    ''' </summary>
    ''' <param name="value">Unique ID as object</param>
    ''' <param name="broadCastEvents">Should events be broadcast</param>
    ''' <param name="ignoreWarnings">Ignore any warnings and delete records anyway</param>
    ''' <returns>Results of the Delete operation, including error messages if operation fails</returns>
    ''' <remarks></remarks>
    Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero. A Long 0 or the string "0" passes this
        ' check, and Nothing throws NullReferenceException.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where ProductCodeFieldTypeId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Android, ISystemArguments.ClientTypeIndex.Mobile
                Dim resultMsg As New MethodResult
                Dim rc As Boolean = (mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, resultMsg.ErrorMessage))
                If rc Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.softDELETE, value)
                    resultMsg.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    resultMsg.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return resultMsg
            Case Else
                Try
                    Dim result As IMethodResult

                    'Open the record about to be deleted
                    result = OpenRecord(value)

                    'Check if record has already been deleted
                    If result.Result = IMethodResult.MethodResultStatus.Pass AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        ' A DeletedDate earlier than the server date counts as already deleted. It
                        ' is reported as Pass without touching the table unless EnforceDelete is
                        ' set. "And" evaluates both sides, so once the open succeeded the server date is
                        ' queried even when EnforceDelete is True.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
                    End If

                    If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result

                    'Check if delete is permitted
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result

                    'Delete all the child records where the table has 1 to many relationships defined to this table
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result

                    'If there is no DeletedDate field then use a Hard delete by deleting the record from the database
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                    End With
                    Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    'Set the record as deleted so that if the object is saved again it will be resurrected
                    RecordIsDeleted = True

                    'Audit Record - Only needed for hard delete
                    DeleteRecordAudit()

                    ' Here, as in the mobile branch, the broadcast carries the value passed in.
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.softDELETE, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

                Catch ex As Exception

                    If TypeOf (ex) Is SqlClient.SqlException Then
                        ' Only this SqlException error number is turned into the foreign-key
                        ' constraint message. Every other exception gets the generic delete
                        ' message, and neither audit nor broadcast runs.
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If

                    Return New MethodResult("Error Deleting '" & Me.ClassNameToText & "' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Checks if all conditions are met to permit the deletion of current record
    ''' </summary>
    ''' <param name="value">Id of record to be checked</param>
    ''' <param name="ignoreWarnings">Flag to indicate if warnings should be ignored or not</param>
    ''' <remarks></remarks>
    Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Android, ISystemArguments.ClientTypeIndex.Mobile
                Dim rc As Boolean
                rc = (mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings))
                If rc Then
                    result.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result
            Case Else
                Dim strText As String = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Pass
                    Return result
                End If
        End Select

    End Function

    ''' <summary>
    ''' Delete a list of records based on Id's passed in the array
    ''' </summary>
    ''' <param name="ids">Array of unique Id's as objects</param>
    ''' <param name="broadCastEvents">True if events are broadcast when the deletion occurs</param>
    ''' <param name="ignoreWarnings">Ignore any warnings and delete records anyway</param>
    ''' <param name="allowEnforcedDelete">Allow records to be deleted that are past the cutoff date</param>
    ''' <returns>Results of the Delete operation, including error messages if operation fails</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ProductCodeFieldType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Delete all of the records 
    ''' </summary>
    ''' <returns>Results of the Delete operation, including error messages if operation fails</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        ' No ClearFilterParameters call is made, so the default DeletedDate parameter from the
        ' constructor stays in the filter.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes associated records where cascading deletion is required, based on Id passed
    ''' </summary>
    ''' <param name="value">Unique ID as object</param>
    ''' <param name="broadCastEvents">Should events be broadcast</param>
    ''' <param name="ignoreWarnings">Ignore any warnings and delete records anyway</param>
    ''' <returns>Results of the Delete operation, including error messages if operation fails</returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' This table has no child tables to cascade to, so this always passes.
            Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product Code Field Type", ex)
        End Try
    End Function

    ''' <summary>
    ''' This builds from the fields supplied a command to delete from the table
    ''' These need to be cloned to handle the specific needs for each class
    ''' </summary>
    ''' <returns>Filter Arguments for the fields supplied</returns>
    ''' <remarks></remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As FilterArguments = New FilterArguments

        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

    ''' <summary>
    ''' Re-Activate the specified record from a deleted state, as well as, all of the children
    ''' </summary>
    ''' <param name="value">The Product Code Field Type Id of the deleted record to be re-activated</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The literal is not empty, so the body always runs.
        If "DeletedDate".Length <> 0 Then

            ' A separate instance does the work, so this object's own buffer is left untouched.
            Dim dest As ProductCodeFieldType = New ProductCodeFieldType(mSysArgs, mDbTransaction)
            Dim result As IMethodResult

            result = dest.OpenRecord(value)

            If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                Throw New ApplicationException(result.ErrorMessage)
            End If

            'Subtract a few minutes to the deleted date
            'This adjustment is necessary to solve the problem caused by having two separate date values. One from the server and the other from the client. There may be a difference between these two values. This difference can cause problems when we try to list back the deleted items by a given set of child objects.
            Dim previousDeletedDate As DateTime = dest.DeletedDate.AddMinutes(-1)

            ' Setting the empty marker also sets RecordIsDeleted to False through the property
            ' setter.
            dest.DeletedDate = Constants.EmptyDateValue

            ' This save goes through full validation. Reactivation fails if another row, deleted
            ' or not, has the same description, or if the timestamp is stale. Any failure is
            ' raised as ApplicationException.
            result = dest.SaveRecord()

            If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                Throw New ApplicationException(result.ErrorMessage)
            End If

            ReActivateChildRecords(value, previousDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Re-Activate the child records of the parent record specified
    ''' </summary>
    ''' <param name="value">The Product Code Field Type Id of the deleted parent record of the children to be re-activated</param>
    ''' <param name="originalDeletedDate">The original deleted date of parent object. This date is used to identity the items to reactivate.</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub

    ''' <summary>
    ''' Returns matching Product Code Field Types based on the specified criteria
    ''' </summary>
    ''' <returns>IQueryable class</returns>
    ''' <remarks></remarks>
    Public Function ProductCodeFieldTypes() As System.Linq.IQueryable(Of ProductCodeFieldType)
        ' A new FilterArguments keeps the default DeletedDate parameter added by its constructor.
        Return ProductCodeFieldTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns matching IQueryable records based on filterArgs passed
    ''' </summary>
    ''' <param name="filterArgs">Defines the matching records to be created</param>
    ''' <remarks></remarks>
    Private Function ProductCodeFieldTypes(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of ProductCodeFieldType)
        Dim returnValue As List(Of ProductCodeFieldType) = New List(Of ProductCodeFieldType)
        Dim dt As DataTable

        Dim sql As String = "SELECT  ProductCodeFieldTypeId, ProductCodeFieldTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeFieldType]"
        Dim whereClause As String = String.Empty
        Using dbcommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcommand)
        End Using

        Dim row As DataRow
        For Each row In dt.Rows
            ' Each row gets its own instance sharing this object's transaction.
            Dim tempDataObj As New ProductCodeFieldType(mSysArgs, mDbTransaction)
            tempDataObj.OpenRecordByDataRow(row)
            returnValue.Add(tempDataObj)
        Next

        ' The rows are already materialised, so LINQ operators applied to the result run in
        ' memory, not as SQL.
        Return returnValue.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Returns matching Product Code Field Types as a DataTable
    ''' </summary>
    ''' <returns>Matched Product Code Field Types as a DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns matching data rows based on filterArgs passed
    ''' </summary>
    ''' <param name="filterArgs">Defines the matching records to be created</param>
    ''' <returns>Matched Product Code Field Types as a DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim sqlRelatedOrderBy As String
        Dim sqlDistinctSuffix As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Android, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only the default list is supported. A Nothing string equals "" in a Visual Basic
                ' Select Case, so it takes the default branch; any other value throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        'Standard list - Default
                        sql = LIST_SQL
                        sqlRelatedOrderBy = LIST_SQL_ORDER_BY
                        sqlDistinctSuffix = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause, sqlRelatedOrderBy, sqlDistinctSuffix)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select

    End Function

    ''' <summary>
    ''' Returns a filtered list within the given filter to be used in a combo control in both mobile and desktop
    ''' </summary>
    ''' <returns>Matched Product Code Field Types as a DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns a filtered list to be used in a combo control in both mobile and desktop
    ''' </summary>
    ''' <param name="filterArgs">Defines the matching records to be created</param>
    ''' <returns>DataTable of matching records</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim fromSql As String
        Dim whereSql As String

        ' Same rule as ListAsDataTable: only "" or Nothing is accepted.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                fromSql = ""
                orderBySql = ""
                ' The columns are aliased [ID] and [Description]; combo consumers bind to those
                ' names, not to the table's field names.
                selectSql = "SELECT  [dbo].[ProductCodeFieldType].ProductCodeFieldTypeId As [ID], [dbo].[ProductCodeFieldType].ProductCodeFieldTypeDescription AS [Description] FROM [dbo].[ProductCodeFieldType]"
                ' This replaces the empty ORDER BY set just above, so combo rows are sorted by
                ' description ascending.
                orderBySql = " ORDER BY [dbo].[ProductCodeFieldType].ProductCodeFieldTypeDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, fromSql)
    End Function

    ''' <summary>
    ''' Ensures the firelist dataset has unique keys
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim keys As String() = {DISPLAY_FIELDNAME}
        keys = GetMappedFieldNames(keys)

        Return (Data.IsRecordUniqueInDataTable(datTable, row, keys))
    End Function

    ''' <summary>
    ''' Returns an object to be used in a list control in both mobile and desktop
    ''' </summary>
    ''' <param name="filterArgs">Defines the matching records to be created</param>
    ''' <returns>Dataset of matching Product Code Field Types</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Returns an object to be used in a list control in both mobile and desktop
    ''' </summary>
    ''' <param name="filterArgs">Defines the matching records to be created</param>
    ''' <param name="orderBySql">Optional.  SQL Order by string.  If Length>0 then this will be used instead of the default order by field(s).</param>
    ''' <returns>Dataset of matching Product Code Field Types</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter becomes a fresh FilterArguments, which includes its default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New ProductCodeFieldType.FilterArguments
        Dim selectSql As String
        Dim orderBy As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[ProductCodeFieldType].ProductCodeFieldTypeId AS [ID], [dbo].[ProductCodeFieldType].ProductCodeFieldTypeDescription AS [Description], [dbo].[ProductCodeFieldType].DeletedDate AS [Deleted Date], [dbo].[ProductCodeFieldType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductCodeFieldType] "
                ' The default order is empty, so ordering comes from orderBySql when the caller
                ' supplies one.
                orderBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, orderBy)

    End Function

    ''' <summary>
    ''' Returns a named DataSet based on fetchName passed
    ''' </summary>
    ''' <param name="fetchName">Defines a specific (usually complex) dataset which is to be built</param>
    ''' <param name="filterArgs">Defines the matching records to be created</param>
    ''' <returns>Dataset of matching Product Code Field Types</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Android, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No named data sets are defined for desktop clients; every fetchName throws.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Performs a generic data operation based on the methodName passed in conjunction with associated xml data
    ''' </summary>
    ''' <param name="methodName">Defines a specific operation within the generic business Object</param>
    ''' <param name="szData">Data in Xml format to be acted upon</param>
    ''' <param name="errmsg">Reference to error message to be returned if required</param>
    ''' <returns>True if successful otherwise False</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Android, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No generic operations are defined for desktop clients; every name returns False
                ' with the message in errmsg.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Performs a generic data operation based on the fetchName passed in conjunction with the associated dataset
    ''' </summary>
    ''' <param name="fetchName">Defines a specific operation within the generic business Object</param>
    ''' <param name="dsData">Data in DataSet format to be acted upon</param>
    ''' <param name="errMsg">Reference to error message to be returned if required</param>
    ''' <returns>True if successful otherwise False</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Android, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    Public Function ListAsProductCodeFieldTypes() As List(Of ProductCodeFieldType)
        ' No FilterArguments instance is created here, so the constructor's default DeletedDate
        ' parameter is not added.
        Return ListAsProductCodeFieldTypes(Nothing)
    End Function

    Private Function ListAsProductCodeFieldTypes(ByVal filterArgs As IFilterArguments) As List(Of ProductCodeFieldType)
        Dim returnValue As List(Of ProductCodeFieldType) = New List(Of ProductCodeFieldType)
        Dim dt As DataTable
        Dim sql As String = "SELECT  ProductCodeFieldTypeId, ProductCodeFieldTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeFieldType]"
        Dim whereClause As String = String.Empty

        Using dbcommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcommand)
        End Using

        Dim row As DataRow
        For Each row In dt.Rows
            Dim data As ProductCodeFieldType = New ProductCodeFieldType(mSysArgs, mDbTransaction)
            data.OpenRecordByDataRow(row)
            returnValue.Add(data)
        Next

        Return returnValue
    End Function

#Region "By Deleted Date"

    ''' <summary>
    ''' Returns matching Product Code Field Types based on DeletedDate
    ''' </summary>
    ''' <param name="value">Defines the matching records to be created</param>
    ''' <returns>Matched Product Code Field Types as a IQueryable</returns>
    ''' <remarks></remarks>
    Public Function ProductCodeFieldTypesByDeletedDate(ByVal value As DateTime) As System.Linq.IQueryable(Of ProductCodeFieldType)
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' The condition is set on top of whatever the constructor added, without
            ' ClearFilterParameters.
            .DeletedDate(">=") = value
        End With
        Return ProductCodeFieldTypes(filterArgs)
    End Function

    ''' <summary>
    ''' Returns matching Product Code Field Types as a DataTable based on DeletedDate
    ''' </summary>
    ''' <param name="value">Defines the matching records to be created</param>
    ''' <returns>Matched Product Code Field Types as a DataTable</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Returns matching Product Code Field Types as a List of Product Code Field Types based on DeletedDate
    ''' </summary>
    ''' <param name="value">Defines the matching records to be created</param>
    ''' <returns>Matched Product Code Field Types as a List of Product Code Field Types</returns>
    ''' <remarks></remarks>
    Public Function ListAsProductCodeFieldTypesByDeletedDate(ByVal value As DateTime) As List(Of ProductCodeFieldType)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsProductCodeFieldTypes(filterArgs)
    End Function

    ''' <summary>
    ''' Returns count of matching records based on DeletedDate
    ''' </summary>
    ''' <param name="value">Defines the matching records to be created</param>
    ''' <returns>Count of records</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region 'By Deleted Date

#End Region 'Class Instance Methods

    ''' <summary>
    ''' Overloaded constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Overloaded constructor
    ''' </summary>
    ''' <param name="sysArgs">System Arguments Class</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Overloaded constructor
    ''' </summary>
    ''' <param name="transaction">System Wide Database Transaction Class</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Overloaded constructor
    ''' </summary>
    ''' <param name="sysArgs">System Arguments Class</param>
    ''' <param name="transaction">System Wide Database Transaction Class</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Create a new instance of the ProductCodeFieldType class
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' ClassNameAsWords supplies the class name used in the delete error messages.
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Returns the Open SELECT clause for the class
    ''' </summary>
    ''' <returns>SQL for Open SELECT clause</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ProductCodeFieldTypeId, ProductCodeFieldTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeFieldType]"
    End Function

    ''' <summary>
    ''' Gets a dictionary of the record data and Sets the record data from the dictionary
    ''' </summary>
    ''' <returns>RecordData of Dictionary type</returns>
    ''' <remarks></remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' After the dictionary is copied in, the object's state is derived from it. An id of 0
            ' makes the record new, so it saves as an INSERT. Any other id saves as an UPDATE
            ' matched on that id. A DBNull id makes CInt throw.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("ProductCodeFieldTypeId")) = 0
            ' A DeletedDate other than the empty marker marks the loaded record as deleted.
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Initialises the datatable
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn
            column = New DataColumn("ProductCodeFieldTypeId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(DateTime))
            ' New rows start as not deleted.
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            ' No default value is set, so this stays DBNull until AddNew fills it.
            column = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub
#End Region 'Generated Code

#Region "Code to Include in Class"

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime, ByVal includeSystemDefault As Boolean) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            ' Passing False adds ID > 0, which drops rows whose id is 0 or negative, such as those
            ' numbered like Undefined and Na.
            If Not includeSystemDefault Then
                ' Visual Basic names are case-insensitive, so ID here binds to the Id filter
                ' property.
                .ID(">") = 0
            End If
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region 'Code to Include in Class

End Class 'ProductCodeFieldType
