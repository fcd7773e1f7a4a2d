' Reads the database view vw_WebPortalSecurityReport, whose rows pair web portal users with their
' security group, the group's functionality access and related supplier, facility, customer and
' marketer values. A caller fills a FilterArguments object, whose typed properties each record a
' condition keyed by TABLE_NAME and a FieldNames column through the base class. ListAsDataTable
' turns those conditions into a WHERE clause and runs the fixed 20-column SELECT through the
' shared data helpers, returning a DataTable. The system arguments and transaction given to the
' constructor are kept on the instance and handed to both helper calls. FieldNames,
' ListAsDataTableColumnIndex and GetPropertysFieldName describe the same 20 columns and must stay
' in step with one another.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Web

''' <summary>
''' Neither private field carries a DataMember attribute, so the stored system arguments and
''' transaction are not part of what data contract serialization writes out.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class vw_WebPortalSecurityReport

  ''' <summary>
  ''' Stored at construction and handed to both CreateCommand and ExecuteDataTable in
  ''' ListAsDataTable.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Passed to the data helpers along with mSysArgs. Nothing in this class opens, commits or
  ''' disposes it, so the caller that supplied it keeps ownership.
  ''' </summary>
  Private mdbTransaction As DbTransaction

  ''' <summary>
  ''' Each ordinal equals the column's position in the SELECT built by ListAsDataTable, from
  ''' WebPortalUserId = 0 to SecurityGroupId = 19. For example,
  ''' row(ListAsDataTableColumnIndex.IsLockedOut) reads column 16, "Is Locked Out". Reordering that
  ''' SELECT without reordering this enum makes index-based reads return the wrong column.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
    WebPortalUserId
    Username
    FirstName
    LastName
    EmailAddress
    AccountStatus
    SecurityGroupCode
    SecurityGroupDescription
    SecurityGroupFunctionality
    SecurityGroupFunctionalityAccess
    Supplier
    Facility
    Customer
    Marketer
    AttributeTypeId
    AspUserId
    IsLockedOut
    HidePriceInformationForOrders
    FunctionalityId
    SecurityGroupId
  End Enum

  ''' <summary>
  ''' These values are the view's column names as it spells them, spaces included. Because
  ''' ListAsDataTable brackets the spaced names, the DataTable columns come back under these same
  ''' strings, so they work as column keys on the result as well as filter keys.
  ''' </summary>
  Public Class FieldNames
    Public Const WebPortalUserId As String = "WebPortalUserId"
    Public Const Username As String = "Username"
    Public Const FirstName As String = "First Name"
    Public Const LastName As String = "Last Name"
    Public Const EmailAddress As String = "Email Address"
    Public Const AccountStatus As String = "Account Status"
    Public Const SecurityGroupCode As String = "Security Group Code"
    Public Const SecurityGroupDescription As String = "Security Group Description"
    Public Const SecurityGroupFunctionality As String = "Security Group Functionality"
    Public Const SecurityGroupFunctionalityAccess As String = "Security Group Functionality Access"
    Public Const Supplier As String = "Supplier"
    Public Const Facility As String = "Facility"
    Public Const Customer As String = "Customer"
    Public Const Marketer As String = "Marketer"
    Public Const AttributeTypeId As String = "AttributeTypeId"
    ''' <summary>
    ''' The value keeps the view's "ASPUserId" casing, which differs from the member name AspUserId.
    ''' </summary>
    Public Const AspUserId As String = "ASPUserId"
    Public Const IsLockedOut As String = "Is Locked Out"
    Public Const HidePriceInformationForOrders As String = "Hide Price Information For Orders"
    Public Const FunctionalityId As String = "FunctionalityId"
    Public Const SecurityGroupId As String = "SecurityGroupId"

    Public Const OpenRecordSelect As String = "SELECT  WebPortalUserId, Username, First Name, Last Name, Email Address, Account Status, Security Group Code, Security Group Description, Security Group Functionality, Security Group Functionality Access, Supplier, Facility, Customer, Marketer, AttributeTypeId, ASPUserId, Is Locked Out, Hide Price Information For Orders, FunctionalityId, SecurityGroupId FROM dbo.vw_WebPortalSecurityReport"
    ''' <summary>
    ''' Returns the 20 names in the same order as ListAsDataTableColumnIndex, so ToArray()(i) is the
    ''' column name for enum value i. For example, index 2 gives "First Name".
    ''' </summary>
    Public Shared Function ToArray() As String()
        Return New String() {WebPortalUserId, Username, FirstName, LastName, EmailAddress, AccountStatus, SecurityGroupCode, SecurityGroupDescription, vw_WebPortalSecurityReport.FieldNames.SecurityGroupFunctionality, SecurityGroupFunctionalityAccess, vw_WebPortalSecurityReport.FieldNames.Supplier, vw_WebPortalSecurityReport.FieldNames.Facility, vw_WebPortalSecurityReport.FieldNames.Customer, vw_WebPortalSecurityReport.FieldNames.Marketer, AttributeTypeId, AspUserId, IsLockedOut, HidePriceInformationForOrders, FunctionalityId, SecurityGroupId}
    End Function
  End Class

  ''' <summary>
  ''' Each property stores or reads a condition keyed by TABLE_NAME and a FieldNames column. The
  ''' setter's optional arithOperator, "=" by default, is passed as the comparison. The getters
  ''' never use it, and each passes a default that matches its type (0, "", Guid.Empty or False).
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    <System.ComponentModel.DisplayName("False")> _
    <RadPropertyKey("vw_WebPortalSecurityReport", "WebPortalUserId")> _
    Property WebPortalUserId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.WebPortalUserId, 0)
      End Get
      Set(value As Int32)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.WebPortalUserId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Write-only list form. It targets the same WebPortalUserId column as the single-value
    ''' property but passes a List(Of Int32) and two extra strings, both the property's own name.
    ''' With no getter, the list cannot be read back through this class.
    ''' </summary>
    WriteOnly Property WebPortalUserIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
      Set(value As List(Of Int32))
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.WebPortalUserId, DbType.Int32, value, arithOperator, "WebPortalUserIds", "WebPortalUserIds")
      End Set
    End Property

    ''' <summary>
    ''' String filters like this one pass DbType.String. The getter passes "" as its default, so
    ''' unset and explicitly empty cannot be told apart through this property.
    ''' </summary>
    Property Username(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.Username, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.Username, DbType.String, value, arithOperator)
      End Set
    End Property

    Property FirstName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.FirstName, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.FirstName, DbType.String, value, arithOperator)
      End Set
    End Property

    Property LastName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.LastName, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.LastName, DbType.String, value, arithOperator)
      End Set
    End Property

    Property EmailAddress(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.EmailAddress, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.EmailAddress, DbType.String, value, arithOperator)
      End Set
    End Property

    Property AccountStatus(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.AccountStatus, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.AccountStatus, DbType.String, value, arithOperator)
      End Set
    End Property

    Property SecurityGroupCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.SecurityGroupCode, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.SecurityGroupCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Property SecurityGroupDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.SecurityGroupDescription, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.SecurityGroupDescription, DbType.String, value, arithOperator)
      End Set
    End Property

    Property SecurityGroupFunctionality(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.SecurityGroupFunctionality, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.SecurityGroupFunctionality, DbType.String, value, arithOperator)
      End Set
    End Property

    Property SecurityGroupFunctionalityAccess(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.SecurityGroupFunctionalityAccess, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.SecurityGroupFunctionalityAccess, DbType.String, value, arithOperator)
      End Set
    End Property

    Property Supplier(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.Supplier, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.Supplier, DbType.String, value, arithOperator)
      End Set
    End Property

    Property Facility(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.Facility, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.Facility, DbType.String, value, arithOperator)
      End Set
    End Property

    Property Customer(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.Customer, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.Customer, DbType.String, value, arithOperator)
      End Set
    End Property

    Property Marketer(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.Marketer, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.Marketer, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The same column is also reachable as a list through AttributeTypeIds just below. Both forms
    ''' pass WebPortalUserId's pattern of table name, column name and DbType.Int32.
    ''' </summary>
    Property AttributeTypeId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.AttributeTypeId, 0)
      End Get
      Set(value As Int32)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.AttributeTypeId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    WriteOnly Property AttributeTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
      Set(value As List(Of Int32))
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.AttributeTypeId, DbType.Int32, value, arithOperator, "AttributeTypeIds", "AttributeTypeIds")
      End Set
    End Property

    ''' <summary>
    ''' Compared as DbType.Guid. The getter passes Guid.Empty as its default.
    ''' </summary>
    Property AspUserId(Optional ByVal arithOperator As String = "=") As Guid
      Get
        Return GetFilterValue(Of Guid)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.AspUserId, Guid.Empty)
      End Get
      Set(value As Guid)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.AspUserId, DbType.Guid, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Typed as String with DbType.String, so the lock-out flag is filtered as text, unlike
    ''' HidePriceInformationForOrders, which uses Boolean.
    ''' </summary>
    Property IsLockedOut(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.IsLockedOut, "")
      End Get
      Set(value As String)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.IsLockedOut, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Passes DbType.Boolean. The getter's default of False means reading this property alone does
    ''' not show whether a False filter was set.
    ''' </summary>
    Property HidePriceInformationForOrders(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.HidePriceInformationForOrders, False)
      End Get
      Set(value As Boolean)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.HidePriceInformationForOrders, DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Property FunctionalityId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.FunctionalityId, 0)
      End Get
      Set(value As Int32)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.FunctionalityId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' List form for FunctionalityId. Like the other list setters, it passes the property's own
    ''' name twice after the operator.
    ''' </summary>
    WriteOnly Property FunctionalityIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
      Set(value As List(Of Int32))
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.FunctionalityId, DbType.Int32, value, arithOperator, "FunctionalityIds", "FunctionalityIds")
      End Set
    End Property

    Property SecurityGroupId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.SecurityGroupId, 0)
      End Get
      Set(value As Int32)
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.SecurityGroupId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' List form for SecurityGroupId, mapped to the same SecurityGroupId column as the single-value
    ''' property above.
    ''' </summary>
    WriteOnly Property SecurityGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
      Set(value As List(Of Int32))
        SetFilter(vw_WebPortalSecurityReport.TABLE_NAME, vw_WebPortalSecurityReport.FieldNames.SecurityGroupId, DbType.Int32, value, arithOperator, "SecurityGroupIds", "SecurityGroupIds")
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Neither argument is checked here. Both are used only later, when ListAsDataTable builds and
  ''' executes its command.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

  Public Overrides Function ToString() As String
    ' Uses the runtime type, so an instance of this class returns "vw_WebPortalSecurityReport",
    ' and a derived class would report its own name.
    Return Me.GetType.Name
  End Function

  ''' <summary>
  ''' Instance access to TABLE_NAME for code that holds an object rather than the type.
  ''' </summary>
  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' The key under which every FilterArguments property records its condition. It has no schema
  ''' prefix, while the SQL in ListAsDataTable names dbo.vw_WebPortalSecurityReport.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_WebPortalSecurityReport"
  ''' <summary>
  ''' Maps a property's member name to its view column for filter expressions. For example, a
  ''' MemberInfo named "FirstName" returns "First Name", and "AspUserId" returns "ASPUserId". Only
  ''' the 20 single-value names are listed, so the list properties such as "WebPortalUserIds" fall
  ''' to Case Else.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

    Select Case m.Name

      Case "WebPortalUserId" : Return vw_WebPortalSecurityReport.FieldNames.WebPortalUserId
      Case "Username" : Return vw_WebPortalSecurityReport.FieldNames.Username
      Case "FirstName" : Return vw_WebPortalSecurityReport.FieldNames.FirstName
      Case "LastName" : Return vw_WebPortalSecurityReport.FieldNames.LastName
      Case "EmailAddress" : Return vw_WebPortalSecurityReport.FieldNames.EmailAddress
      Case "AccountStatus" : Return vw_WebPortalSecurityReport.FieldNames.AccountStatus
      Case "SecurityGroupCode" : Return vw_WebPortalSecurityReport.FieldNames.SecurityGroupCode
      Case "SecurityGroupDescription" : Return vw_WebPortalSecurityReport.FieldNames.SecurityGroupDescription
      Case "SecurityGroupFunctionality" : Return vw_WebPortalSecurityReport.FieldNames.SecurityGroupFunctionality
      Case "SecurityGroupFunctionalityAccess" : Return vw_WebPortalSecurityReport.FieldNames.SecurityGroupFunctionalityAccess
      Case "Supplier" : Return vw_WebPortalSecurityReport.FieldNames.Supplier
      Case "Facility" : Return vw_WebPortalSecurityReport.FieldNames.Facility
      Case "Customer" : Return vw_WebPortalSecurityReport.FieldNames.Customer
      Case "Marketer" : Return vw_WebPortalSecurityReport.FieldNames.Marketer
      Case "AttributeTypeId" : Return vw_WebPortalSecurityReport.FieldNames.AttributeTypeId
      Case "AspUserId" : Return vw_WebPortalSecurityReport.FieldNames.AspUserId
      Case "IsLockedOut" : Return vw_WebPortalSecurityReport.FieldNames.IsLockedOut
      Case "HidePriceInformationForOrders" : Return vw_WebPortalSecurityReport.FieldNames.HidePriceInformationForOrders
      Case "FunctionalityId" : Return vw_WebPortalSecurityReport.FieldNames.FunctionalityId
      Case "SecurityGroupId" : Return vw_WebPortalSecurityReport.FieldNames.SecurityGroupId
      Case Else
        ' Any member name outside the 20 cases stops the expression with NotSupportedException,
        ' not a silent skip. A new column added to the view needs a case here before it can be
        ' filtered this way.
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select

  End Function

  ''' <summary>
  ''' Builds the WHERE text from filterArgs, passes it with the fixed SELECT and empty ORDER BY and
  ''' GROUP BY strings to CreateCommand, and returns whatever ExecuteDataTable fills. Column
  ''' positions in the result follow ListAsDataTableColumnIndex.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    ' Names that contain spaces are wrapped in square brackets so SQL reads them as single
    ' identifiers. The column order here is the order ListAsDataTableColumnIndex and
    ' FieldNames.ToArray rely on.
    Dim theSelect As String = "SELECT  dbo.vw_WebPortalSecurityReport.WebPortalUserId, dbo.vw_WebPortalSecurityReport.Username, dbo.vw_WebPortalSecurityReport.[First Name], dbo.vw_WebPortalSecurityReport.[Last Name], dbo.vw_WebPortalSecurityReport.[Email Address], dbo.vw_WebPortalSecurityReport.[Account Status], dbo.vw_WebPortalSecurityReport.[Security Group Code], dbo.vw_WebPortalSecurityReport.[Security Group Description], dbo.vw_WebPortalSecurityReport.[Security Group Functionality], dbo.vw_WebPortalSecurityReport.[Security Group Functionality Access], dbo.vw_WebPortalSecurityReport.Supplier, dbo.vw_WebPortalSecurityReport.Facility, dbo.vw_WebPortalSecurityReport.Customer, dbo.vw_WebPortalSecurityReport.Marketer, dbo.vw_WebPortalSecurityReport.AttributeTypeId, dbo.vw_WebPortalSecurityReport.ASPUserId, dbo.vw_WebPortalSecurityReport.[Is Locked Out], dbo.vw_WebPortalSecurityReport.[Hide Price Information For Orders], dbo.vw_WebPortalSecurityReport.FunctionalityId, dbo.vw_WebPortalSecurityReport.SecurityGroupId FROM dbo.vw_WebPortalSecurityReport"
    ' Left empty, so no ordering is requested and rows come back in whatever order the server
    ' returns them.
    Dim theOrderBy As String = String.Empty
    ' Left empty, so the query carries no grouping and each view row becomes one DataTable row.
    Dim theGroup As String = String.Empty

    ' Built before the Try block, so an exception while turning filterArgs into the WHERE text
    ' reaches the caller as thrown. The wrapping below does not apply to it.
    Dim theWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Try
      ' The command is disposed when the Using block exits. That happens after ExecuteDataTable
      ' has already produced the table being returned.
      Using theCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, theSelect, theWhere, theOrderBy, theGroup)
        Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, theCommand)
      End Using
    Catch ex As Exception
      ' Any failure from command creation or execution is rethrown as a plain Exception carrying
      ' only the original message. Callers cannot catch it by its original type, and the original
      ' exception is not attached as an inner exception.
      Throw New Exception(ex.Message)
    End Try

  End Function

End Class
