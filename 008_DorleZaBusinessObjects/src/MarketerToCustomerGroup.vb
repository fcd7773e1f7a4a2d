Option Strict On
Option Explicit On

Imports Torvovia
Imports Torvovia.Core
Imports DorleZa.Interfaces

Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Linq
Imports System.Text
Imports System.Data.Linq

Imports System.Runtime.Serialization
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces

<DataContract()>
Public Class MarketerToCustomerGroup
    Inherits BaseBusinessClass


    Public Sub New()
        MyBase.New()
    End Sub

#Region "Class Constants"

    ''' <summary>
    ''' This string is the VendorNumber column name, the filter key, the find and display member and
    ''' a GetPropertysFieldName case. Changing it changes all of them.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "VendorNumber"
    Public Const ClassNameToText As String = "Marketer To Customer Group"
    ''' <summary>
    ''' Used as the table key for every filter parameter, so it must match the table name in the SQL
    ''' strings.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[MarketerToCustomerGroup]"

    ''' <summary>
    ''' Returned against ConcurTimeStamp when IsTimeStampCurrent fails during validation.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The local ListAsDataTable returns just the id and the vendor number, aliased with a space
    ''' for display.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT MarketerToCustomerGroupId, VendorNumber As [Vendor Number] FROM [dbo].[MarketerToCustomerGroup]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY VendorNumber"

#End Region

#Region "Class Fields"

    Private _marketer As Marketer
    Private _customerGroup As CustomerGroup
    Public SkipDbUniquesness As Boolean

#End Region

#Region "Filter Arguments - specialised class for 'DataObject.ListAsDataTable, .FetchXML, .XMLLookUpData"

    ''' <summary>
    ''' Creates a new instance of the filter arguments for this business object.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Filter Arguments class to define filter arguments for the methods 'DataObject.ListAsDataTable, .FetchXML, .XMLLookUpData'
    ''' </summary>
    ''' <remarks>
    ''' To use this object 
    ''' Simply create a new instance of this object
    ''' add set the filter arguments
    ''' then pass the this object as the FilterArguments to the chosen method 
    ''' </remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new FilterArguments starts with a default DeletedDate parameter for this
            ' table. Callers that must see soft-deleted rows call ClearFilterParameters first.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

#Region "Base Properties and Methods"
        ''' <summary>
        ''' Filter on the 'Id' of the Marketer To Customer Group record.
        ''' </summary>
        ''' <param name="arithOperator">The comparison operator used in the filter</param>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MarketerToCustomerGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.MarketerToCustomerGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region "Field Name Properties (that are populated with values from database) 'DataObject.ListAsDataTable, .FetchXML, .XMLLookUpData'"

        Public Property [MarketerId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MarketerId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.MarketerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [CustomerGroupId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [VendorNumber](Optional ByVal arithOperator As String = "=") As String
            Get
                ' The filter key is DISPLAY_FIELDNAME, the same string as FieldNames.VendorNumber.
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' CDate(Nothing) is DateTime.MinValue, returned when no DeletedDate filter is set.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, CDate(Nothing))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Method used to filter the date range between the date parameters passed on the following field 'DeletedDate'
        ''' </summary>
        ''' <param name="fromDate">date parameter used to set the date for the 'from' value</param>
        ''' <param name="toDate">date parameter used to set the date for the 'to' value</param>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, CDate(Nothing))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Method used to filter the date range between the date parameters passed on the following field 'CreatedDateTime'
        ''' </summary>
        ''' <param name="fromDate">date parameter used to set the date for the 'from' value</param>
        ''' <param name="toDate">date parameter used to set the date for the 'to' value</param>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Returns Nothing when no timestamp filter is set; IsTimeStampCurrent sets it for
                ' the equality check.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, DirectCast(Nothing, Byte()))
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

    End Class

#End Region

#Region "Standard Field Names - used internally to XXXXXXX to refer to the fields within"

    Public Class FieldNames

#Region "Base Field Names"

        ''' <summary>
        ''' Represents the 'Id' of the Marketer To Customer Group record. 
        ''' </summary>
        ''' <remarks>This is a wrapper for the database field named 'MarketerToCustomerGroupId'.</remarks>
        Public Const Id As String = FieldNames.MarketerToCustomerGroupId
#End Region

#Region "Class Specific Field Names"

        Public Const MarketerToCustomerGroupId As String = "MarketerToCustomerGroupId"

        ''' <remarks>This is a wrapper for the database field named 'MarketerId'.</remarks>
        Public Const MarketerId As String = "MarketerId"

        ''' <remarks>This is a wrapper for the database field named 'CustomerGroupId'.</remarks>
        Public Const CustomerGroupId As String = "CustomerGroupId"

        ''' <remarks>This is a wrapper for the database field named 'VendorNumber'.</remarks>
        Public Const VendorNumber As String = MarketerToCustomerGroup.DISPLAY_FIELDNAME

        ''' <remarks>This is a wrapper for the database field named 'DeletedDate'.</remarks>
        Public Const DeletedDate As String = "DeletedDate"

        ''' <remarks>This is a wrapper for the database field named 'CreatedDateTime'.</remarks>
        Public Const CreatedDateTime As String = "CreatedDateTime"

        ''' <remarks>This is a wrapper for the database field named 'ConcurTimeStamp'.</remarks>
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Column list for OpenRecord and the object lists. Its columns must exist in the DataTable
        ''' built by mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  MarketerToCustomerGroupId, MarketerId, CustomerGroupId, " &
                                                    "VendorNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
                                                    "FROM [dbo].[MarketerToCustomerGroup]"
#End Region

#Region "ToArray function"
        ''' <summary>
        ''' The same seven columns as OpenRecordSelect. InitDataRow and GetFieldNames use this list,
        ''' so add any new column here too.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return (New String() {MarketerToCustomerGroupId, MarketerId, CustomerGroupId,
                            VendorNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp})
        End Function
#End Region
    End Class

#End Region

#Region "Base Definitions"

    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' The match is case-sensitive: the base Id property must be passed as "ID". Any property
        ' not listed throws NotSupportedException instead of being filtered silently.
        Select Case m.Name
#Region "Base Fields"
            Case "ID" : Return FieldNames.Id
#End Region
#Region "Class Specific Fields"
            Case "MarketerId" : Return FieldNames.MarketerId
            Case "CustomerGroupId" : Return FieldNames.CustomerGroupId
            Case DISPLAY_FIELDNAME : Return FieldNames.VendorNumber
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
#End Region
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Override for the Public Readonly Property GenericUIEnabled As Boolean
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' False keeps this object out of the generic UI.
            Return False
        End Get
    End Property
#End Region


#Region "Base properties - Appear at the top of the business object code"

#Region "ToString - Common core code"
    ''' <summary>
    ''' Override for the Public Function ToString As String
    ''' </summary>
    ''' <returns>A String representing the Marketer To Customer Group object (its vendor number).</returns>
    Public Overrides Function ToString() As String
        ' ToString is the vendor number, the same text as UniqueDescription.
        Return UniqueDescription()
    End Function
#End Region

#Region "UniqueDescription - Common core code"
    ''' <summary>
    ''' Returns a description of the object used for user identification.
    ''' </summary>
    ''' <value>Description of the object that uniquely identifies the object to the user</value>
    ''' <returns>String</returns>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sp As New StringBuilder
            If sp.Length > 0 Then sp.Append(", ")
            ' The description is the vendor number alone; the separator line before it never fires
            ' on a new builder.
            sp.Append(VendorNumber)
            Return sp.ToString
        End Get
    End Property
#End Region

#Region "FindMember As String - This field is only used in the web applications"
    ''' <summary>
    ''' Field that is used when performing a Find within the client application.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region "PrimaryKeyFieldName As String"
    ''' <summary>
    ''' Advisement of the primary key field for the Marketer To Customer Group object. 'MarketerToCustomerGroupId'
    ''' </summary>
    ''' <value></value>
    ''' <returns>String</returns>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.MarketerToCustomerGroupId
        End Get
    End Property
#End Region

#Region "ValueMember As String - Used in the UI when it is not being overridden from the UI field itself"
    ''' <summary>
    ''' Advisement of the value field when binding
    ''' </summary>
    ''' <value>The value field used in binding. This will usually be the ID field</value>
    ''' <returns>The ID field for the Marketer To Customer Group object. 'MarketerToCustomerGroupId'</returns>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.MarketerToCustomerGroupId
        End Get
    End Property
#End Region

#Region "DisplayMember As String - Used in the UI when it is not being overridden from the UI field itself"
    ''' <summary>
    ''' Advisement of the field used to display the object when binding
    ''' </summary>
    ''' <value>The field used for binding</value>
    ''' <returns>The vendor number field for the Marketer To Customer Group object. </returns>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region "TableName - Common core code"
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

#Region "ObjectHasBeenUpdated - Common core code"
    ''' <summary>
    ''' Indicates if the object has been updated by another user whilst this object has been open.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Boolean - True: Record has been updated; False: has not been updated</returns>
    ''' <remarks>.ConcurTimeStamp is used to determine if the object has been changed.</remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property
#End Region

#End Region

#Region "Base Fields - Common to most business objects"

#Region "ID field - Defined in Base Properties section of each Business Object"
    ''' <summary>
    ''' Represents the 'Id' value of the Marketer To Customer Group. This is a wrapper for the database field named '[MarketerToCustomerGroupId]'.
    ''' </summary>
    ''' <value>System.Int32 (Integer)</value>
    ''' <returns>System.Int32 (Integer)</returns>
    ''' <remarks>If the field 'MarketerToCustomerGroupId' is not populated with a value then return 0.</remarks>
    Public Overrides Property ID() As Object
        Get
            'Wrapper for mDataRow.Item("MarketerToCustomerGroupId")
            If IsDBNull(mDataRow(FieldNames.MarketerToCustomerGroupId)) Then Return 0
            ' A DBNull id reads as 0, the same value a new unsaved record carries.
            Return mDataRow(FieldNames.MarketerToCustomerGroupId)
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.MarketerToCustomerGroupId) = DBNull.Value
            Else
                mDataRow(FieldNames.MarketerToCustomerGroupId) = value
            End If
        End Set
    End Property
#End Region
#End Region

#Region "Class Specific Fields"

    <DisplayName("Marketer")>
    <RadPropertyKey("[dbo].[MarketerToCustomerGroup]", FieldNames.MarketerId)>
    <Required(ErrorMessage:="Marketer is required")>
    <UIHint("DDLMarketers")>
    <RadListFilter(True, 0)>
    Public Property [MarketerId]() As Integer
        Get
            'Wrapper for mDataRow.Item("MarketerId")
            Return CInt(mDataRow(FieldNames.MarketerId))
        End Get
        Set(ByVal value As Integer)
            ' Changing MarketerId makes the Marketer property reload on its next read.
            mDataRow(FieldNames.MarketerId) = value
        End Set
    End Property

    ''' <summary>
    ''' The Marketer record that this record refers to.
    ''' </summary>
    Public ReadOnly Property Marketer() As Marketer
        Get
            ' Lazily creates the related Marketer on first use, sharing this object's system
            ' arguments and transaction.
            If _marketer Is Nothing Then
                _marketer = New Marketer(mSysArgs, mDbTransaction)
                _marketer.AddNew()
            End If
            With _marketer
                ' The cached Marketer is reloaded only when MarketerId no longer matches the
                ' record it holds. Repeated reads do not hit the database.
                If CInt(.ID) <> MarketerId Then
                    ' -1 is the column default for an unset marketer, so it gives a blank Marketer
                    ' instead of an open attempt.
                    If MarketerId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(MarketerId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared so the next read retries the open. The With
                            ' block keeps its own reference, so .ClassNameAsWords below still
                            ' works.
                            _marketer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _marketer
        End Get
    End Property

    <DisplayName("Customer Group")>
    <RadPropertyKey("[dbo].[MarketerToCustomerGroup]", FieldNames.CustomerGroupId)>
    <Required(ErrorMessage:="Customer Group is required")>
    <UIHint("DDLCustomerGroups")>
    <RadListFilter(True, 0)>
    Public Property [CustomerGroupId]() As Integer
        Get
            'Wrapper for mDataRow.Item("CustomerGroupId")
            Return CInt(mDataRow(FieldNames.CustomerGroupId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.CustomerGroupId) = value
        End Set
    End Property

    ''' <summary>
    ''' The Customer Group record that this record refers to.
    ''' </summary>
    Public ReadOnly Property CustomerGroup() As CustomerGroup
        Get
            ' Same lazy-load pattern as Marketer: created on first use with this object's system
            ' arguments and transaction.
            If _customerGroup Is Nothing Then
                _customerGroup = New CustomerGroup(mSysArgs, mDbTransaction)
                _customerGroup.AddNew()
            End If
            With _customerGroup
                ' Reloaded only when CustomerGroupId differs from the cached record's id.
                If CInt(.ID) <> CustomerGroupId Then
                    ' -1 is the column default for an unset customer group and gives a blank
                    ' CustomerGroup.
                    If CustomerGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(CustomerGroupId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' Cleared before throwing so a later read retries; the With block
                            ' still holds the instance for the message.
                            _customerGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customerGroup
        End Get
    End Property

    <DisplayName("Vendor Number")>
    <RadPropertyKey("[dbo].[MarketerToCustomerGroup]", FieldNames.VendorNumber)>
    <StringLength(20)>
    <Required(ErrorMessage:="Vendor Number is required")>
    Public Property [VendorNumber]() As String
        Get
            'Wrapper for mDataRow.Item("VendorNumber")
            Return CStr(mDataRow(FieldNames.VendorNumber))
        End Get
        Set(value As String)
            'Make sure the value to be stored in the field 'VendorNumber' is in fact trimmed (left & right)
            mDataRow(FieldNames.VendorNumber) = Trim(value)
        End Set
    End Property

#Region "DeletedDate - Common core code"
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[MarketerToCustomerGroup]", FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property [DeletedDate]() As DateTime
        Get
            'Wrapper for mDataRow.Item("DeletedDate")
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As DateTime)
            ' Nothing (DateTime.MinValue) is normalised to the empty date value, so "not deleted"
            ' has a single stored form.
            If value = Nothing Then value = Constants.EmptyDateValue
            ' RecordIsDeleted is kept in step with the stored date: any date other than the empty
            ' value marks the record deleted.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)

            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property
#End Region

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[MarketerToCustomerGroup]", FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property [CreatedDateTime]() As DateTime
        Get
            ' CreatedDateTime has no column default, so a row that was not filled by AddNew or the
            ' database can hold DBNull. That case is returned as Nothing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property

#Region "ConcurTimeStamp - Common core code"
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[MarketerToCustomerGroup]", FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property [ConcurTimeStamp]() As Byte()
        Get
            'Wrapper for mDataRow.Item("ConcurTimeStamp")
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            ' DBNull, as on a new record, is returned as Nothing.
            Return DirectCast(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
#End Region

#End Region

#Region "Top level 'CRUD' methods - AddNew, Clone, RecordExists, ToDataRow"

    ''' <summary>
    ''' Method to add a new 'blank / default' record to the data table
    ''' </summary>
    ''' <remarks>To add a new record to the marketer to customer group table, create a new row in the data table.</remarks>
    Public Overrides Sub AddNew()
        ' The order matters: the state flags are reset, then the row is replaced, then defaults
        ' are filled in.
        mbIsNew = True

        'Set the base fields
        OldId = 0                       ' Set the OLD Id column to 0 (nothing) i.e. Not in the database yet.
        RecordIsDeleted = False

        ' Replaces the row entirely, so earlier values are not carried into the new record.
        mDataRow = CreateDataRow()

        'Set the few fields that need to be set
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        'if using a soft delete, set the default state to not deleted i.e. '1 Jan 1900'
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

#Region "Clone - Common core code"
    ''' <summary>
    ''' Method to clone a new 'new' record from an already initialised record.
    ''' </summary>
    ''' <remarks>To clone a new record from the marketer to customer group table, create a new row in the data table from an already existing row in the data table.</remarks>
    Public Overrides Sub Clone()
        ' Every field value is kept, including DeletedDate, CreatedDateTime and ConcurTimeStamp.
        ' Only the key is zeroed, so the next save inserts a copy, and a clone of a soft-deleted
        ' record is saved with the same DeletedDate.
        mbIsNew = True

        'Set the base fields
        OldId = 0                                                                           ' Set the OLD Id column to 0 (nothing) i.e. Not in the database yet.

        mDataRow(FieldNames.MarketerToCustomerGroupId) = 0                                  'set the 'Id' to be 0 (nothing) i.e. Not in the database yet.
    End Sub
#End Region

#Region "RecordExists - Common core code"
    ''' <summary>
    ''' Indicates if a Marketer To Customer Group record exists in the database table. 
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments used for the database search.<c>System.Data.Common.DbCommand.Parameters.Item("ReturnId").Value</c></param>
    ''' <returns><c>Boolean</c>: <c>True</c> - a record exists for the filter arguments provided (Concurrency Control), <c>False</c> - a record does not exist for the filter arguments provided (Concurrency Control).</returns>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Indicates if a Marketer To Customer Group record exists in the database table. 
    ''' </summary>
    ''' <param name="value">The <c>value</c> parameter represents Id of the Marketer To Customer Group record to check for</param>
    ''' <returns><c>Boolean</c>: <c>True</c> - a record exists for the <c>Id</c> provided, <c>False</c> - a record does not exist for the <c>Id</c> provided.</returns>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no record. Nothing converts to 0 and is looked up as id 0.
        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Cleared before setting the id, so the lookup is by id alone.
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With

        Return Me.RecordExists(filterArgs)
    End Function
#End Region

#Region "InitDataRow - Common core code"
    ''' <summary>
    ''' Sets global and unique default values for the physical data row
    ''' </summary>
    ''' <remarks>
    ''' This is called prior
    ''' to adding the row to the datatable's collection of rows
    ''' </remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance is built only to get a new row with this class's columns and
        ' defaults.
        InitDataRow(dataRow, (New MarketerToCustomerGroup(mSysArgs, mDbTransaction)).mDataTable.NewRow, FieldNames.ToArray())
    End Sub
#End Region

#Region "GetIdByCode - Common core code"
    ''' <summary>
    ''' Retrieving the 'Id' value of this object, when the logic key(s) are only known. 
    ''' </summary>
    ''' <param name="value">Value(s) that makeup the logic key(s)</param>
    ''' <returns>Id</returns>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region "GetFieldNames - used to explicitly declare the fieldnames for this business object"

    ''' <summary>
    ''' Method to return a string array of field names for this business object.
    ''' </summary>
    ''' <returns>An array of string</returns>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region

#End Region

#Region "Open & Save - Table Level Methods"

#Region "OpenRecord and OpenRecordByFilterArguments - Common core code"
    ''' <summary>
    ''' Opens the Marketer To Customer Group record matching the 'value' Id.
    ''' </summary>
    ''' <param name="value">Unique identifier containing some value to identify the object that needs to be returned</param>
    ''' <returns><c>IMethodResult</c> - Successful when the Marketer To Customer Group record is loaded into the data table.
    ''' </returns>
    ''' <remarks>
    ''' A record must be identified by a unique Id as specified in the 'value' parameter
    ''' </remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Nothing also converts to 0 here, so it gets the same warning instead of a query.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.WarningMissingData, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Cleared so the open is by id alone.
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With

        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Loads the class members with the data obtained using the passed in 'filter' aguments 
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments that will identify a unique record in the database for the table</param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks>All applicable table fields are loaded.
    ''' The filter arguments can be used to identify a unique record the 'records to be returned' 
    ''' </remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

#Region " SaveRecord - Physical code is defined here"
    ''' <summary>
    ''' Method used to Save a Marketer To Customer Group record.
    ''' </summary>
    ''' <seealso cref="IDataObject.SaveRecord()"/>
    ''' <remarks>See method <see cref="SaveRecord(ByVal broadCastEvents As Boolean)"/> for further information </remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Method to save a Marketer To Customer Group record.
    ''' </summary>
    ''' <param name="broadCastEvents">Dictates whether or not we will be broadcasting that a new record has been added.</param>
    ''' <remarks>SaveRecord uses inbuilt .NET methods.</remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        '  Initialise a return object and record if this is a new record
        Dim Result As New MethodResult
        ' Captured before the save because mbIsNew is cleared on success; read afterwards it would
        ' always say Update.
        Dim SendEvent As IObjectEvents.zalbeRexAction = If(mbIsNew = True,
                            IObjectEvents.zalbeRexAction.Create, IObjectEvents.zalbeRexAction.Update)

        ' Web form and handheld clients hand the whole save to DalvaVanProvider. None of the
        ' validation, change check, audit or timestamp handling below runs in this process for
        ' those client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientWebFormApp, ISystemArguments.ClientTypeIndex.ClientHandheldApp
                'THIS SECTION OF CODE IS TO BE USED WHEN RUNNING DATA PROVIDED WCF SERVICE APPS
                'NOTE '.SaveRecordData will flow onto the the WCF Service 'SaveRecordData' method

                ' Perform unique field validation checks and then save the data to the database
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, Result.ErrorMessage) = True Then
                    If broadCastEvents Then
                        ' Advise interested listeners that a new record has been saved to the database
                        Broadcast(SendEvent, Me.ID)
                    End If
                    Result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    Result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return Result
            Case Else
                'THIS SECTION OF CODE IS TO BE USED WHEN RUNNING ONSITE IN A WINDOWS SERVICES / APPLICATION
                ReOpenRequired = False

                '  Perform unique field validation checks and then save the data to the database
                Dim resultList As List(Of IValidateRecordResult) = ValidateRecord()
                ' Validation and the concurrency check run before the change check. A record that
                ' fails either is reported even if nothing was edited.
                ValidateRecordUsingDatabase(resultList)
                ' Any validation or concurrency error stops the save before a command is built, so
                ' nothing is written.
                If resultList.Count > 0 Then
                    Return New MethodResult(resultList)
                End If

                ' Check to see if a record has been changed. IF not, just leave quietly.
                ' Don't save an audit rec or update the ConcurTimeStamp
                If HasChanges() = False Then
                    ' An unchanged record succeeds without touching the database: no audit row, no
                    ' broadcast, and the stored timestamp is not bumped.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    Dim myDBCommand As System.Data.Common.DbCommand
                    'The code block below gets called when a record is 'Being Saved', either an insert or an update.
                    myDBCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)


                    ' Save the data to the database table
                    If Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDBCommand) = 0 Then
                        ' Record cannot be updated as it has been modified since being read into DataRow.
                        ReOpenRequired = True

                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordChangedSinceOpened)
                    End If

                    If mbIsNew Then
                        ' Obtain the new unique identifier from the SQL statement (Primary Key) and update this object's value.
                        mDataRow(FieldNames.MarketerToCustomerGroupId) = CInt(mDb.GetParameterValue(myDBCommand, "ReturnId"))
                    End If

                    ' The field name constant is non-empty, so the new timestamp is always copied
                    ' back. Without it the next update would match zero rows.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then ' Save the responses from database fields where applicable
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDBCommand, FieldNames.ConcurTimeStamp)
                    End If

                    'Finally scribe what has actually occured to the 'Audit' table
                    SaveRecordAudit(SendEvent)
                    ' Keep the audit call before this. AcceptChanges discards the row's original
                    ' values and makes the current ones the baseline for HasChanges.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        ' Advise interested listeners that a new record has been saved to the database
                        Broadcast(SendEvent, ID)
                    End If
                    ' Later updates and IsTimeStampCurrent locate the record by OldId, so it must
                    ' follow the id just saved.
                    OldId = ID
                    mbIsNew = False
                    Result.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' Any exception becomes a failed result instead of propagating. The steps
                    ' after the failing one do not run, so mbIsNew and OldId keep their earlier
                    ' values.
                    Result = New MethodResult("Error Saving Marketer To Customer Group", ex)
                End Try

                Return Result
        End Select
    End Function

#End Region

#Region "SaveCheckedListData - Common core code"

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String,
           ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientWebFormApp, ISystemArguments.ClientTypeIndex.ClientHandheldApp
                ' Save the data to the database table
                Dim Result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, Result.ErrorMessage) = True Then
                    Result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    Result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return Result
            Case Else
                'New Marketers that have been allocated to a customer group.
                Dim parentCustomerGroupId As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim newMarketerId As Integer = CInt(checkedValues(i))
                        ' One filter object is reused, so it is cleared and rebuilt on every pass;
                        ' otherwise conditions from the previous marketer would remain.
                        .ClearFilterParameters()
                        .CustomerGroupId("=") = parentCustomerGroupId
                        .MarketerId("=") = newMarketerId

                        ' A pair that already exists is skipped, so checking an allocated marketer
                        ' again does not insert a second link.
                        If RecordExists(filterArgs) Then
                            Continue For
                        End If

                        ' AddNew replaces this object's current row, so whatever record the
                        ' instance held before is lost.
                        AddNew()
                        CustomerGroupId = parentCustomerGroupId
                        MarketerId = newMarketerId
                        ' Saved without broadcasting. The first failure returns at once; links
                        ' saved earlier in the loop remain saved unless an enclosing transaction
                        ' undoes them.
                        Dim result As IMethodResult = SaveRecord(False)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                    Next
                End With

                'Marketers that have been de allocated.
                With filterArgs
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim deAllocatedMarketerId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .CustomerGroupId("=") = parentCustomerGroupId
                        .MarketerId("=") = deAllocatedMarketerId

                        ' A marketer that has no link for this group has nothing to remove and is
                        ' skipped.
                        If Not RecordExists(filterArgs) Then
                            Continue For
                        End If

                        ' EnforceDelete stays True on this instance after the loop. That also
                        ' changes GetDeleteFilterArguments and the early return in DeleteRecord
                        ' for later calls.
                        EnforceDelete = True
                        Dim result As IMethodResult =
                            DeleteRecordsByFilterArguments(filterArgs, False, True)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return result
                        End If
                    Next
                End With
                ' Reached only when every insert and delete succeeded.
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function
#End Region

#Region "HasChanges"
    ''' <summary>
    ''' Indicates if changes have occured to this object since opened from the database.
    ''' </summary>
    ''' <value>
    ''' </value>
    ''' <returns>Boolean - True: Changes have occured; False: No Changes have occured. </returns>
    ''' <remarks>Uses Sytem.Data.HasChanges</remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#End Region

#Region "SaveRecordDbCommandCreate - Physical code is defined here"

    ''' <summary>
    ''' Determines if this is a brand new record then either creates the insert or the update command
    ''' </summary>
    ''' <param name="myDb">Database object</param>
    ''' <param name="bIsInsert">Indicates if the save is an insert or an update</param>
    ''' <returns>System.Data.Common.DbCommand</returns>
    ''' <remarks>This method calls other overloaded methods</remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand

        ' The SQL shape follows mbIsNew, while bIsInsert only decides the timestamp parameter's
        ' direction. SaveRecord passes mbIsNew for both, so they agree; a caller passing a
        ' different flag would get an update command with an output-only timestamp, or the
        ' reverse.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Creates the insert DbCommand.
    ''' </summary>
    ''' <param name="myDb">The database</param>
    ''' <returns>The insert DbCommand</returns>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[MarketerToCustomerGroup](")
        sb.Append("MarketerId")
        sb.Append(", CustomerGroupId")
        sb.Append(", VendorNumber")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @MarketerId")
        sb.Append(", @CustomerGroupId")
        sb.Append(", @VendorNumber")
        sb.Append(", @DeletedDate")
        ' INSERT and SELECT run as one batch. SCOPE_IDENTITY gives the identity created by this
        ' INSERT's scope, so the new key and its ConcurTimeStamp come back through the ReturnId
        ' and @ConcurTimeStamp output parameters. CreatedDateTime is not in the column list, so
        ' the value AddNew put in the row is never sent.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MarketerToCustomerGroup] WHERE MarketerToCustomerGroupId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString())
    End Function

    ''' <summary>
    ''' Creates the update DbCommand.
    ''' </summary>
    ''' <param name="myDb">The database</param>
    ''' <returns>The update DbCommand</returns>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[MarketerToCustomerGroup] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' Optimistic concurrency. The row is only updated if its ConcurTimeStamp still equals the
        ' value read when it was opened. If another user saved in between, zero rows are affected
        ' and SaveRecord returns RecordChangedSinceOpened instead of overwriting their change.
        sb.Append(" WHERE MarketerToCustomerGroupId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The second statement reads back the timestamp the update produced. SaveRecord stores it
        ' in the row, so the next save compares against the new value rather than the stale one.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MarketerToCustomerGroup] WHERE MarketerToCustomerGroupId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        ' The row is located by OldId, the id it was opened or last saved with, not by the current
        ' ID column.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Adds the database parameters
    ''' </summary>
    ''' <param name="myDb">The database</param>
    ''' <param name="myDbCommand">The DbCommand</param>
    ''' <param name="bIsInsert">
    ''' Indicates whether or not the command is an insert
    ''' </param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "MarketerId", DbType.Int32, MarketerId)
        myDb.AddInParameter(myDbCommand, "CustomerGroupId", DbType.Int32, CustomerGroupId)
        myDb.AddInParameter(myDbCommand, FieldNames.VendorNumber, DbType.String, VendorNumber)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The timestamp parameter is added through SqlCommand directly, so this only works when
        ' the Database object hands back a SqlCommand; any other command type fails the cast. On
        ' insert it is output only; on update it carries the current value into the WHERE clause
        ' and brings the new one back.
        Dim concurTimeStampParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            concurTimeStampParameter.Direction = ParameterDirection.InputOutput
            concurTimeStampParameter.Value = ConcurTimeStamp
        End If

        ' Read back after an insert to learn the new key; the update batch also sets it, to
        ' @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region "ValidateRecord"
    ''' <summary>
    ''' Validates the record and returns the list of validation errors found
    ''' </summary>
    ''' <returns>List(Of IValidateRecordResult)</returns>
    ''' <remarks>
    ''' Additional validation code can be added to meet business rules
    ''' </remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        'Declare a return object
        Dim result As New List(Of IValidateRecordResult)

        'Make sure the .MarketerId has been filled
        If MarketerId <= 0 Then result.Add(New ValidateRecordResult(FieldNames.MarketerId,
            "Marketer must be specified."))

        'Make sure the .CustomerGroupId has been filled
        If CustomerGroupId <= 0 Then result.Add(New ValidateRecordResult(FieldNames.CustomerGroupId,
            "Customer Group must be specified."))

        'Make sure the [VendorNumber] has been filled
        If String.IsNullOrEmpty(VendorNumber) Then result.Add(New ValidateRecordResult(FieldNames.VendorNumber,
            "Vendor Number must be specified."))

        ' Duplicate rule: only one link that is not soft-deleted may exist per customer group and
        ' marketer pair. Soft-deleted links do not block a new one.
        Dim filter As New FilterArguments
        filter.CustomerGroupId = CustomerGroupId
        filter.MarketerId = MarketerId
        filter.DeletedDate = Constants.EmptyDateValue
        ' When editing a saved record its own row is excluded from the count. Example: an active
        ' link id 5 for group 3 and marketer 7 can be resaved; a new link for group 3 and marketer
        ' 7 finds that row and is rejected.
        If CInt(Me.ID) > 0 Then
            filter.Id("<>") = CInt(Me.ID)
        End If

        If RecordCount(filter) > 0 Then
            ' The duplicate error is attached to MarketerId so the message appears against the
            ' marketer field.
            result.Add(New ValidateRecordResult(FieldNames.MarketerId,
                "Record already exists for this Customer Group and Marketer"))
        End If

        Return result
    End Function
#End Region

#Region "ValidateRecordUsingDatabase"
    ''' <summary>
    ''' Performs checks on the database to ensure that the "Record" can be allowed to save correctly.
    ''' </summary>
    ''' <remarks>
    ''' If the program detects an error then it must be added to the parameter errors.
    ''' </remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        'Make sure the [ConcurTimeStamp] has NOT been changed
        If Not IsTimeStampCurrent() Then
            ' Adding this error makes SaveRecord return the validation list instead of attempting
            ' the update.
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp,
                ConcurrencyErrorMessage))
        End If

    End Sub
#End Region

#Region "IsTimeStampCurrent"
    ''' <summary>
    ''' Indicates if the timestamp on the database is the same as that stored on the current object. A difference in values indicates that another user has made changes to this record
    ''' </summary>
    ''' <value>
    ''' </value>
    ''' <returns><c>Boolean</c> True - record has not been changed; False - record has been changed. </returns>
    ''' <remarks><c>.ConcurTimeStamp</c> is used to determine if the object has been changed. <c>.ValidateRecord</c> which is executed on a .SaveRecord can be used to ensure concurrency.</remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The check uses OldId, the id the timestamp was read for, together with the timestamp
            ' held in the row.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#End Region

#Region "Disable the 'DeletedDate' and restore the record"
    'This section of code base is required when using soft deletes for your data objects
    'The intention is to mark the record 'as deleted' and to remove it from any list of physical
    'records in the database. In some cases it may be undesirable to physically delete a record.
#Region "DeleteRecord - Common core code"

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        '  Verify if there is a record to delete.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.WarningMissingData,
                    "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.MarketerToCustomerGroupId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientWebFormApp, ISystemArguments.ClientTypeIndex.ClientHandheldApp
                result = New MethodResult
                ' The remote provider receives EnforceDelete as well as ignoreWarnings, so the
                ' flag set on this instance also applies remotely.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        ' Advise interested listeners that the record has been deleted
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                Try
                    'Initially open the object using the provided 'Id' value 
                    'When a record is opened in this way, all of the base and class specific fields are populated with values from the data base.
                    result = OpenRecord(value)

                    If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    '  Ensure that a record was opened correctly
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If

                    '  Ensure that this record is 'safe' to be Deleted i.e. no orphaned child records will be created.
                    result = DeleteRecordOK(value, True)

                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    '  We want to delete any records which may be dependancys before deleting the record itself.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' If some of the children records can't be deleted then do not
                    ' bother trying to delete the parent record.
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If

                    'Create a filter to represent the record we need to delete
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        ' The delete command is limited to the one id being deleted.
                        .[Id]("=") = CInt(value)
                    End With

                    'Generate a Sql statement to delete the record 
                    'based on the filter argument created above
                    'This may/can be used to Soft Delete records that are not physically removed from the database.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ' Delete the marketer to customer group record
                        Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    ' Flag object as deleted
                    RecordIsDeleted = True

                    'Audit what has actually occured to the 'Audit' table
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        ' Advise interested listeners that the record has been deleted
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception
                    ' Only SqlExceptions with this Number are turned into the foreign-key
                    ' constraint message; every other exception gets the generic text below.
                    If TypeOf (ex) Is SqlException AndAlso
                            (CType(ex, SqlException).Number = 547) Then
                        Return New MethodResult(
                            Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If

                    Return New MethodResult("Error Deleting 'Marketer To Customer Group' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function
#End Region

#Region "DeleteRecordOK - Common core code"
    ''' <summary>
    ''' Ensures that the record is 'safe' to be deleted i.e. It will not create 'orphaned' child records when deleting the current record.
    ''' </summary>
    ''' <param name="value"><c>value</c> represents the value to be used in selecting a record to be deleted in the class specific method <c>.DeleteRecord(ByVal value As Object)</c></param>
    ''' <param name="ignoreWarnings">Indicates if the warnings and errors collection is to ignored or if the warning and error collection is to continue to be used. <c>True</c> record will always deleted. </param>
    ''' <returns><c>System.Data.IMethodResult</c></returns>
    ''' <remarks>WARNING and ERROR messages may be set in the MethodResult messages.
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as WarningMissingData, so a path that does not set the result explicitly reports
        ' a warning rather than success.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.WarningMissingData)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientWebFormApp, ISystemArguments.ClientTypeIndex.ClientHandheldApp
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    ' A remote refusal is reported as WarningMissingData, not Failed.
                    result.Result = IMethodResult.MethodResultStatus.WarningMissingData
                End If
                Return result
            Case Else
                'This section of code base is required when using soft deletes for your data objects
                'The intention is to mark the record 'as deleted' and to remove it from any list of physical
                'records in the database. In some cases it may be undesirable to physically delete a record.
                'So you should check for 'children' records in this area of code. If there are any
                'Then the user cannot delete this record. More thought maybe required.
                Dim ClassName As String = ClassNameAsWords

                ' The local branch does no child-record checks. With no error or warning message
                ' set it ends as Successful.
                If Len(result.ErrorMessage) > 0 Then Return result
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                If Len(result.WarningMessage) > 0 Then Return result
                result.Result = IMethodResult.MethodResultStatus.Successful
                Return result
        End Select
    End Function
#End Region

#Region "DeleteRecordsByIds - Common core code"
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is created from mSysArgs alone, without this object's
        ' mDbTransaction.
        Return Me.DeleteRecordsByIds(New MarketerToCustomerGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
#End Region

#Region "DeleteAllRecords - This needs to be commented out when in development."

    'Code added to remove all records in the table
    'Basicily a cut down code set
    'Create the FilterArguments and
    'Manually create the sql delete statement
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' The filter is not cleared, so the default DeletedDate parameter added by the
        ' FilterArguments constructor stays on it.
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#End Region

#Region "Delete Children Records and Restore Parent"

#Region "Delete Children Records - This section of code is to be replaced by the creator"
    ''' <summary>
    ''' Method used to delete all child records that belong to this parent.
    ''' </summary>
    ''' <param name="value">
    ''' <c>value</c> represents the parent Id of the record(s) to be deleted</param>
    ''' <param name="broadCastEvents">Indicates that an event is to be broadcast indicating that the children has been deleted</param>
    ''' <param name="ignoreWarnings">Used to indicate if the delete is to ignore any stored db warning or error.</param>
    ''' <returns><c>System.Data.IMethodResult</c></returns>
    ''' <remarks>This record has no child records, so there is nothing to delete.
    '''</remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Marketer To Customer Group", ex)
        End Try
    End Function
#End Region

#End Region

#Region "Delete Sub Parent - restores a deleted sub-parent record "

#Region "GetDeleteFilterArguments - Supporting Delete Method"
    ''' <summary>
    ''' Creates the filter arguments used by the 'DeleteRecordsBy...' methods.
    ''' </summary>
    ''' <returns>FilterArguments - cleared of all default parameters when the delete is enforced</returns>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' Only an enforced delete drops the default DeletedDate parameter. Otherwise the delete
        ' filters keep it.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
#End Region

#Region "DeleteRecordsByParentId - Supporting Delete Method"
    'Create a filter using the Parent / Parent Id (contained in a filter)
    'Use this filter to generate a sql where 'where x = y' statement.
    'Call .DeleteRecordsByFilterArguments(x)

    ''' <summary>
    ''' Method used to mark all 'marketer to customer groups' belonging to a 'marketer' as 'Deleted'
    ''' </summary>
    ''' <param name="value">The parent id of the child records to be deleted</param>
    ''' <param name="bBroadCastEvents">Indicates that an event is to be broadcast indicating that the parents' children has been deleted.</param>
    ''' <param name="bIgnoreWarnings">Used to indicate if the delete is to ignore any stored db warning or error..</param>
    ''' <returns><c>System.Data.IMethodResult</c></returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByMarketerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.MarketerId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region "DeleteRecordsByParentId - Supporting Delete Method"
    'Create a filter using the Parent / Parent Id (contained in a filter)
    'Use this filter to generate a sql where 'where x = y' statement.
    'Call .DeleteRecordsByFilterArguments(x)

    ''' <summary>
    ''' Method used to mark all 'marketer to customer groups' belonging to a 'customer group' as 'Deleted'
    ''' </summary>
    ''' <param name="value">The parent id of the child records to be deleted</param>
    ''' <param name="bBroadCastEvents">Indicates that an event is to be broadcast indicating that the parents' children has been deleted.</param>
    ''' <param name="bIgnoreWarnings">Used to indicate if the delete is to ignore any stored db warning or error..</param>
    ''' <returns><c>System.Data.IMethodResult</c></returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByCustomerGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomerGroupId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region "ReActivateRecord - Restores a 'DeletedDate' sets record to deleted"
    'This section of code base is required when using soft deletes for your data objects
    'The intention is to mark the record 'as deleted' and to remove it from any list of physical
    'records in the database. In some cases it may be undesirable to physically delete a record.
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Only reactivate the record if the business object has been implemented with a soft delete strategy
        If Not FieldNames.DeletedDate.Length = 0 Then
            'Always create a new instance of the business object
            Dim fullObject As New MarketerToCustomerGroup(mSysArgs, mDbTransaction)
            'Open a Full record using the passed through 'value'
            Dim result As IMethodResult = fullObject.OpenRecord(value)
            'If the record was not able be reopened then throw an error to the user
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

            '  Make a note of when the record was deleted
            Dim originalDeletedDate As Date = fullObject.DeletedDate.AddMinutes(-1)

            'Set the delete date back to 'not deleted' i.e. whatever is an empty date in this instance we will use '1 Jan 1900'
            fullObject.DeletedDate = Constants.EmptyDateValue

            'Save changes made to the parent object i.e. the record has been 'undeleted'
            result = fullObject.SaveRecord()
            ' A failed save throws, and child records are not restored.
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            'Call the resident class and make sure any child records are restored also
            Me.ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub
#End Region

#Region "ReActivateChildRecords - Restores children delete d same time as the parent"
    'This section of code base is required when using soft deletes for your data objects
    'It is used to 'undelete' child records when the main (parent) record is 'undeleted'

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        'This record has no child records to restore
    End Sub
#End Region

#End Region

#Region "Data Retrieval Methods"

#Region "List, FetchList and FetchCheckedListData"

#Region "ListAsMarketerToCustomerGroups - Class specific code to retrieve a generic list"
    ''' <summary>
    ''' Generates and returns a list of all Marketer To Customer Group objects.
    ''' </summary>
    ''' <returns>IQueryable(Of MarketerToCustomerGroup)</returns>
    Public Function MarketerToCustomerGroups() As IQueryable(Of MarketerToCustomerGroup)
        Return MarketerToCustomerGroups(New FilterArguments)
    End Function
    Private Function MarketerToCustomerGroups(ByVal filterArgs As IFilterArguments) As IQueryable(Of MarketerToCustomerGroup)

        'Initialise the array list
        Dim items As New List(Of MarketerToCustomerGroup)
        Dim sSql As String
        Dim sWhere As String
        ' All matching rows are loaded into one DataTable before any objects are built.
        Dim table As DataTable
        Dim item As MarketerToCustomerGroup

        sSql = FieldNames.OpenRecordSelect
        sWhere = String.Empty

        Using DbCommand As DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere)
            table = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
        End Using

        For Each row As DataRow In table.Rows
            'Create a new instance of the business object
            'Set it to equal the newly returned row
            'Add the business object to the array list
            item = New MarketerToCustomerGroup(mSysArgs, mDbTransaction)
            ' Each row becomes its own object sharing this object's system arguments and
            ' transaction.
            item.OpenRecordByDataRow(row)
            items.Add(item)
        Next

        ' The IQueryable wraps an in-memory array, so further LINQ runs in memory, not in SQL.
        Return items.ToArray.AsQueryable
    End Function

#End Region

#Region "ListAsDataTable - Common core code"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Used to obtain a list of records based on the provided filter arguments.  
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments needed to find the records to be returned.</param>
    ''' <returns><c>System.Data.DataTable</c></returns>
    ''' <remarks>Returns a list of columns defined in <c>LIST_SQL</c> (Selected Record List) </remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientWebFormApp, ISystemArguments.ClientTypeIndex.ClientHandheldApp
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sSql As String
                Dim SortSql As String
                Dim sWhere As String
                Dim sFieldName As String
                ' Only the empty argument is supported; Nothing compares equal to "" in VB.
                ' Anything else throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSql = LIST_SQL
                        SortSql = LIST_SQL_ORDER_BY
                        sFieldName = ""
                    Case Else 'optional string not recognised
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                sWhere = Core.Data.CreateWhereFromArrayList(filterArgs)
                'Obtains a list from the underlying database based on the filterargs and table
                Using DbCommand As DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere, SortSql, sFieldName)
                    Return Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
                End Using
        End Select
    End Function


    'This code method is used to calculate if a record is unique or not
    '****This needs to be performed in conjunction with the server side and client side validate record methods
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable,
                                                    ByVal row As DataRow) As Boolean
        Dim aryFields() As String = New String() {}
        aryFields = GetMappedFieldNames(aryFields)
        Return Core.Data.IsRecordUniqueInDataTable(datTable, row, aryFields)
    End Function

#End Region

#Region "FetchListForComboControl - Common core code"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQLSelect As String
        Dim sSQLWhere As String
        Dim sSQLSort As String
        Dim sSQLGroupBy As String
        ' We need to isolate the filter/parameters etc from this object then pass it into the 
        ' core code to actually execute this command.
        ' The select key word
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSQLGroupBy = ""
                sSQLSort = ""
                ' LEFT OUTER JOIN keeps links whose marketer row is missing; they appear with a
                ' null Marketer.
                sSQLSelect = "SELECT  [dbo].[MarketerToCustomerGroup].MarketerToCustomerGroupId As [ID], [dbo].[Marketer].MarketerDescription AS [Marketer] FROM [dbo].[MarketerToCustomerGroup] " _
                    & " LEFT OUTER JOIN [dbo].[Marketer] ON [dbo].[MarketerToCustomerGroup].MarketerId = [dbo].[Marketer].MarketerId"
                'Additional SQL statements, joins, fields can be added here
                sSQLSort = " ORDER BY dbo.Marketer.MarketerDescription ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        ' The where clause(s)
        sSQLWhere = Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Now call the core code to execute the command and return the table
        Return FetchListForComboControl(filterArgs, sSQLSelect, sSQLWhere, sSQLSort, sSQLGroupBy)
    End Function
#End Region

#Region "FetchList - Class specific code to retrieve a list (generic or XML or CSV) (Core.Data.XForExport)"
    'This function is mostly used in the generation of either XML or CSV data
    'This is the primary method used for retrieving a list of data from the database server
    'Create a generic version
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        'Blank out the sort order string, the sort order is determined at the FetchList(filterArgs, sortOrder))
        Dim sortOrder As String = String.Empty
        Return FetchList(filterArgs, sortOrder)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim tmpFa As IFilterArguments = filterArgs
        ' A Nothing filter is replaced so a where clause can still be built.
        If tmpFa Is Nothing Then tmpFa = New FilterArguments

        Dim sSQLSelect As String
        Dim sSQLWhere As String
        Dim sSQLGroupBy As String
        'Similar to the FetchListForComboControl but returns many more fields.
        'This where clause is like a 'when to use' statement
        'This 'when to use' option will control which sql statement is to be used to
        'generate the required data.
        Select Case tmpFa.OptionalStringArgument
            Case "" 'Default SQL
                sSQLGroupBy = ""
                ' INNER JOINs leave out links whose marketer or customer group row is missing,
                ' unlike the combo list's outer join.
                sSQLSelect = "SELECT [dbo].[MarketerToCustomerGroup].MarketerToCustomerGroupId AS [ID], [dbo].[Marketer].MarketerId, [dbo].[Marketer].MarketerDescription AS [Marketer], [dbo].[CustomerGroup].CustomerGroupID, [dbo].[CustomerGroup].CustomerGroupCode AS [Customer Group Code], [dbo].[CustomerGroup].CustomerGroupDescription AS [Customer Group], [dbo].[MarketerToCustomerGroup].VendorNumber AS [Vendor Number], [dbo].[MarketerToCustomerGroup].DeletedDate AS [Deleted Date], [dbo].[MarketerToCustomerGroup].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[MarketerToCustomerGroup]  INNER JOIN dbo.[Marketer] ON [dbo].[MarketerToCustomerGroup].[MarketerId] = dbo.[Marketer].[MarketerId] INNER JOIN dbo.[CustomerGroup] ON [dbo].[MarketerToCustomerGroup].[CustomerGroupId] = dbo.[CustomerGroup].[CustomerGroupID]"
                'Additional SQL statements, joins, fields can be added here
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sSQLWhere = Core.Data.CreateWhereFromArrayList(tmpFa)
        ' Now call the core code to execute the command and return the table
        Return FetchList(tmpFa, sSQLSelect, sSQLWhere, orderBySql, sSQLGroupBy)
    End Function
#End Region

#Region "FetchDataSet - Common Core Code"

    'The following method call is used when requesting a whole bunch of information from a business object.
    'The request may actually contain more than one 'tables or recordsets' of data. I.e. the query may pass back a Dataset
    'Uses the fetchname and fa
    'passes back a 'prepopulated' dataset
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientWebFormApp, ISystemArguments.ClientTypeIndex.ClientHandheldApp
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                'If the main purpose of the 'fetchlist' operation is to return a dataset, then the 'fetchname' parameter should list the 'tablenames'
                'contained within the dataset.
                Select Case fetchName
                    Case Else
                        ' No fetch names are defined locally, so every local call throws.
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientWebFormApp, ISystemArguments.ClientTypeIndex.ClientHandheldApp
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                'This section of code is not being used.
                'I.e. return false in all cases
                Select Case methodName
                    Case Else
                        ' Every method name is rejected locally: errmsg is set and False returned.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select

        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientWebFormApp, ISystemArguments.ClientTypeIndex.ClientHandheldApp
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                'This section of code is not being used.
                'I.e. return false in all cases
                Select Case fetchName
                    Case Else
                        ' Every fetch name is rejected locally with a message and False.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select

    End Function

#End Region

#Region "ListAsMarketerToCustomerGroups"
    Public Function ListAsMarketerToCustomerGroups() As List(Of MarketerToCustomerGroup)
        ' Unlike MarketerToCustomerGroups(), this passes Nothing rather than a new
        ' FilterArguments, so the constructor's default DeletedDate parameter is not present.
        Return ListAsMarketerToCustomerGroups(Nothing)
    End Function

    Private Function ListAsMarketerToCustomerGroups(ByVal filterArgs As IFilterArguments) As List(Of MarketerToCustomerGroup)

        'Initialise the array list
        Dim items As New List(Of MarketerToCustomerGroup)
        Dim sSql As String
        Dim sWhere As String
        Dim table As DataTable
        Dim item As MarketerToCustomerGroup

        sSql = FieldNames.OpenRecordSelect
        sWhere = String.Empty

        Using DbCommand As DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere)
            table = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
        End Using

        For Each row As DataRow In table.Rows
            'Create a new instance of the business object
            'Set it to equal the newly returned row
            'Add the business object to the array list
            item = New MarketerToCustomerGroup(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            items.Add(item)
        Next

        Return items
    End Function
#End Region

#End Region

#Region "ListAsMarketerToCustomerGroupsByDeletedDate - Class specific code to retrieve a generic list by Marketer Id and Deleted Date."


    ''' <summary>
    ''' Generates and returns a list of Marketer To Customer Group objects for a marketer and deleted date.
    ''' </summary>
    ''' <returns>IQueryable(Of MarketerToCustomerGroup)</returns>
    Public Function MarketerToCustomerGroupsByMarketerId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MarketerToCustomerGroup)
        Dim filterArgs As New FilterArguments
        ' Keeps rows whose DeletedDate is on or after the given date, not only rows equal to it.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return MarketerToCustomerGroups(filterArgs)
    End Function

    Public Function ListAsDataTableByMarketerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function


    ''' <summary>
    ''' Generates and returns a list of Marketer To Customer Group objects for a marketer and deleted date.
    ''' </summary>
    ''' <returns>List(Of MarketerToCustomerGroup)</returns>
    Public Function ListAsMarketerToCustomerGroupsByMarketerId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of MarketerToCustomerGroup)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return ListAsMarketerToCustomerGroups(filterArgs)
    End Function


    Public Function FetchListForComboControlByMarketerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "ListAsMarketerToCustomerGroupsByDeletedDate - Class specific code to retrieve a generic list by Customer Group Id and Deleted Date."

    ''' <summary>
    ''' Generates and returns a list of Marketer To Customer Group objects for a customer group and deleted date.
    ''' </summary>
    ''' <returns>IQueryable(Of MarketerToCustomerGroup)</returns>
    Public Function MarketerToCustomerGroupsByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MarketerToCustomerGroup)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return MarketerToCustomerGroups(filterArgs)
    End Function

    Public Function ListAsDataTableByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function


    ''' <summary>
    ''' Generates and returns a list of Marketer To Customer Group objects for a customer group and deleted date.
    ''' </summary>
    ''' <returns>List(Of MarketerToCustomerGroup)</returns>
    Public Function ListAsMarketerToCustomerGroupsByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of MarketerToCustomerGroup)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return ListAsMarketerToCustomerGroups(filterArgs)
    End Function

    Public Function FetchListForComboControlByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "ListAsMarketerToCustomerGroupsByDeletedDate - Class specific code to retrieve a generic list by Deleted Date."

    ''' <summary>
    ''' Generates and returns a list of Marketer To Customer Group objects for a deleted date.
    ''' </summary>
    ''' <returns>IQueryable(Of MarketerToCustomerGroup)</returns>
    Public Function MarketerToCustomerGroupsByDeletedDate(ByVal value As DateTime) As IQueryable(Of MarketerToCustomerGroup)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return MarketerToCustomerGroups(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function


    ''' <summary>
    ''' Generates and returns a list of Marketer To Customer Group objects for a deleted date.
    ''' </summary>
    ''' <returns>List(Of MarketerToCustomerGroup)</returns>
    Public Function ListAsMarketerToCustomerGroupsByDeletedDate(ByVal value As DateTime) As List(Of MarketerToCustomerGroup)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsMarketerToCustomerGroups(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region


#Region "RecordCount - Class specific code to retrieve number of children records"
    ''' <summary>
    ''' Returns how many marketer to customer groups there are in the database table for a marketer.
    ''' </summary>
    ''' <returns>Integer: Count of the records</returns>
    ''' <remarks>N.B. The record(s) counted here will be directly related to the 'deleted' mode </remarks>
    Public Function RecordCountByMarketerId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        ' Counts rows whose DeletedDate is on or after deletedDate for this marketer.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketerId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' Returns how many marketer to customer groups there are in the database table for a customer group.
    ''' </summary>
    ''' <returns>Integer: Count of the records</returns>
    ''' <remarks>N.B. The record(s) counted here will be directly related to the 'deleted' mode </remarks>
    Public Function RecordCountByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        ' Counts rows whose DeletedDate is on or after deletedDate for this customer group.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' Returns how many marketer to customer groups there are in the database table for a deleted date.
    ''' </summary>
    ''' <returns>Integer: Count of the records</returns>
    ''' <remarks>N.B. The record(s) counted here will be directly related to the 'deleted' mode </remarks>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        ' Counts rows whose DeletedDate is on or after the given date.
        filterArgs.DeletedDate(">=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function


#End Region

#End Region

#Region "Business Object Constructors"
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.new(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.new(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.new(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords appears in the error messages from DeleteRecord and the Marketer and
        ' CustomerGroup properties.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region "GetOpenRecordSelect"
    ''' <summary>
    ''' Used in the OpenRecord... Methods
    ''' </summary>
    ''' <returns>Returns a string used to open a certain record from the database. <c>SELECT * FROM SomeTable</c></returns>
    ''' <remarks>This can be used in debugging more complex SQL statements.</remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
#End Region

#Region "RecordData - Common Core Code"

    'Used by the DataPortals
    'basicily populate a Marketer To Customer Group from a dictionary object
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)

        Get
            Return Core.Data.DataRowToRecordData(mDataRow)
        End Get

        Set(ByVal value As Dictionary(Of Object, Object))
            'Replace the data row with the information from the hastable and make sure everything goes according according to plan
            If mDataRow Is Nothing Then
                ' Makes sure a row exists before values are copied into it.
                NewData()
            End If
            Core.Data.RecordDataToDataRow(value, mDataRow)
            ' Must follow the copy so OldId is the incoming id, which the next update's WHERE
            ' clause uses.
            OldId = ID
            ' An id of 0 means the data has not been saved yet, so the next save inserts.
            mbIsNew = CBool(IIf(CInt(mDataRow(FieldNames.MarketerToCustomerGroupId)) = 0, True, False))
            ' RecordIsDeleted is rebuilt from the incoming DeletedDate.
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set

    End Property

#End Region

#Region "mDataTableInit - Physical code is defined here"
    ''' <summary>
    ''' Creates a DataTable object and associates the marketer to customer group fields
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()
        'Create a new instance of a table
        mDataTable = New DataTable

        'Open the table
        With mDataTable
            'Column: - MarketerToCustomerGroupId 
            Dim FieldColumn As New DataColumn(FieldNames.MarketerToCustomerGroupId, GetType(System.Int32))
            'Set the default value to be 0 (Which in the physical database means NULL)
            FieldColumn.DefaultValue = 0
            ' Id 0 marks an unsaved record, which RecordData and OpenRecord rely on.
            .Columns.Add(FieldColumn)

            'Column: - MarketerId 
            FieldColumn = New DataColumn(FieldNames.MarketerId, GetType(System.Int32))
            'Set the default value to be -1 (Which in the physical database means NULL)
            FieldColumn.DefaultValue = -1
            ' -1 is the value the Marketer property treats as "no marketer" and answers with a
            ' blank record.
            .Columns.Add(FieldColumn)

            'Column: - CustomerGroupId 
            FieldColumn = New DataColumn(FieldNames.CustomerGroupId, GetType(System.Int32))
            'Set the default value to be -1 (Which in the physical database means NULL)
            FieldColumn.DefaultValue = -1
            ' -1 is the value the CustomerGroup property treats as "no customer group".
            .Columns.Add(FieldColumn)

            'Column: - VendorNumber 
            FieldColumn = New DataColumn(FieldNames.VendorNumber, GetType(System.String))
            'Set the default value to be "" (nothing, null)
            FieldColumn.DefaultValue = ""
            ' An empty default means a new record fails the Vendor Number required check until one
            ' is set.
            .Columns.Add(FieldColumn)

            'Column: - DeletedDate 
            FieldColumn = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            'Set the default value to be 1 Jan 1900 (Which in the physical database means NULL)
            FieldColumn.DefaultValue = Constants.EmptyDateValue
            ' New rows start as not deleted.
            .Columns.Add(FieldColumn)

            'Column: - CreatedDateTime 
            FieldColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            ' No default: AddNew fills it, and the getter handles DBNull for rows that were not
            ' filled.
            .Columns.Add(FieldColumn)

            'Column: - ConcurTimeStamp
            FieldColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            FieldColumn.DefaultValue = Nothing
            ' Nothing until the database returns a timestamp on insert or open.
            .Columns.Add(FieldColumn)

        End With
    End Sub
#End Region

End Class
