' Gives read-only access to the vw_TwoIcDocket database view. ListAsDataTable selects all 29 view
' columns, adds a WHERE clause built from a filter object, and returns the rows as a DataTable. It
' runs through the system arguments and transaction stored by the constructor. The nested
' FilterArguments class records per-column conditions through its base class, and
' GetPropertysFieldName maps filter property names to view column names. FieldNames and
' ListAsDataTableColumnIndex expose the same columns as names and as ordinal positions. The column
' order in the SELECT text, OpenRecordSelect, FieldNames.ToArray and the enum is identical, so a
' column added or moved in one place must be matched in all of them.
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations

<DataContract>
Public Class vw_TwoIcDocket

#Region "GetPropertysFieldName Function"
  ''' <summary>
  ''' Translates a member name into the view column it filters on. Most names pass through
  ''' unchanged. Some change only in casing: DespatchId, PoNumber, CustomerId, the three TwoIc
  ''' contact fields and UseTwoIcExchangeTransactions map to the upper-case spellings used by the
  ''' view. For example, a member named "TwoIcEmail" returns "TwoICEmail". Only the single-value
  ''' column properties are listed.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

    Select Case m.Name

      ' The property uses "Id" while the view column is spelled "DespatchID". Returning the view
      ' spelling keeps filter expressions aligned with the column names in SELECT_COMMAND.
      Case "DespatchId" : Return "DespatchID"
      Case "DespatchRef" : Return "DespatchRef"
      Case "UseArrivalDatefor2icEffectiveDate" : Return "UseArrivalDatefor2icEffectiveDate"
      Case "DespatchDate" : Return "DespatchDate"
      Case "EstimatedArrivalDate" : Return "EstimatedArrivalDate"
      Case "TransportCompanyId" : Return "TransportCompanyId"
      Case "TransportCompanyCode" : Return "TransportCompanyCode"
      Case "TransportCompanyDescription" : Return "TransportCompanyDescription"
      Case "PoNumber" : Return "PONumber"
      Case "DeliveryCareOf" : Return "DeliveryCareOf"
      Case "DeliveryCityTown" : Return "DeliveryCityTown"
      Case "DeliveryRegion" : Return "DeliveryRegion"
      Case "TwoIcPhone" : Return "TwoICPhone"
      Case "TwoIcEmail" : Return "TwoICEmail"
      Case "TwoIcAddress" : Return "TwoICAddress"
      Case "FromName" : Return "FromName"
      Case "SourceFacilityDescription" : Return "SourceFacilityDescription"
      Case "HireEquipmentRef" : Return "HireEquipmentRef"
      Case "TransactionType" : Return "TransactionType"
      Case "Quantity" : Return "Quantity"
      Case "PackagingMaterialId" : Return "PackagingMaterialId"
      Case "SourceFacilityId" : Return "SourceFacilityId"
      Case "CustomerId" : Return "CustomerID"
      Case "PackagingMaterialTypeDescription" : Return "PackagingMaterialTypeDescription"
      Case "EntityAddressId" : Return "EntityAddressId"
      Case "HireEquipmentCode" : Return "HireEquipmentCode"
      Case "ExternalPackagingAccount" : Return "ExternalPackagingAccount"
      Case "CustExternalPackagingAccount" : Return "CustExternalPackagingAccount"
      Case "UseTwoIcExchangeTransactions" : Return "UseTwoICExchangeTransactions"

      Case Else


        ' Any other member lands here, including the plural list setters such as DespatchIds and
        ' class members such as TableName. The message names the offending member so the caller
        ' can see which property was used in a filter expression.
        Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function
#End Region

  ''' <summary>
  ''' Returns the runtime type name rather than any row data. A subclass would therefore report its
  ''' own name, and an instance of this class reports "vw_TwoIcDocket".
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType().Name
  End Function

  ''' <summary>
  ''' Set only by the constructor and passed unchanged to every Data call in ListAsDataTable. All
  ''' queries made through one instance share these system arguments and this transaction.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  Private mdbTransaction As DbTransaction

  ''' <summary>
  ''' Used as the table key in every SetFilter, GetFilterValue and SetDateRange call in
  ''' FilterArguments. Filters recorded there are keyed to the same name that TableName reports.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_TwoIcDocket"

  Public ReadOnly Property TableName As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Builds the WHERE text from filterArgs and creates a command from the fixed SELECT, that WHERE
  ''' text and empty ordering parts. It executes the command within the stored transaction and
  ''' returns the resulting DataTable. Column positions in the returned table follow
  ''' ListAsDataTableColumnIndex.
  ''' </summary>
  Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

    ' Columns are fully qualified and listed in the same order as ListAsDataTableColumnIndex.
    ' Reordering this list shifts every ordinal that callers read through the enum.
    Const SELECT_COMMAND As String = "SELECT  dbo.vw_TwoIcDocket.DespatchID, dbo.vw_TwoIcDocket.DespatchRef, dbo.vw_TwoIcDocket.UseArrivalDatefor2icEffectiveDate, dbo.vw_TwoIcDocket.DespatchDate, dbo.vw_TwoIcDocket.EstimatedArrivalDate, dbo.vw_TwoIcDocket.TransportCompanyId, dbo.vw_TwoIcDocket.TransportCompanyCode, dbo.vw_TwoIcDocket.TransportCompanyDescription, dbo.vw_TwoIcDocket.PONumber, dbo.vw_TwoIcDocket.DeliveryCareOf, dbo.vw_TwoIcDocket.DeliveryCityTown, dbo.vw_TwoIcDocket.DeliveryRegion, dbo.vw_TwoIcDocket.TwoICPhone, dbo.vw_TwoIcDocket.TwoICEmail, dbo.vw_TwoIcDocket.TwoICAddress, dbo.vw_TwoIcDocket.FromName, dbo.vw_TwoIcDocket.SourceFacilityDescription, dbo.vw_TwoIcDocket.HireEquipmentRef, dbo.vw_TwoIcDocket.TransactionType, dbo.vw_TwoIcDocket.Quantity, dbo.vw_TwoIcDocket.PackagingMaterialId, dbo.vw_TwoIcDocket.SourceFacilityId, dbo.vw_TwoIcDocket.CustomerID, dbo.vw_TwoIcDocket.PackagingMaterialTypeDescription, dbo.vw_TwoIcDocket.EntityAddressId, dbo.vw_TwoIcDocket.HireEquipmentCode, dbo.vw_TwoIcDocket.ExternalPackagingAccount, dbo.vw_TwoIcDocket.CustExternalPackagingAccount, dbo.vw_TwoIcDocket.UseTwoICExchangeTransactions FROM dbo.vw_TwoIcDocket"

    ' Both ordering parts stay empty, so no ORDER BY is added and the row order is whatever the
    ' database returns.
    Dim sOrderByClause As String = String.Empty

    Dim sSortOrderSuffix As String = String.Empty

    ' Converts the filter conditions recorded in filterArgs into WHERE text. filterArgs is also
    ' passed to CreateCommand below along with this text.
    Dim sWhereClause As String = Data.CreateWhereFromArrayList(filterArgs)


    Try
      Dim dt As DataTable
      ' The Using block disposes the command once the table has been filled, whether or not
      ' execution succeeds. dt already holds the rows by the time disposal happens.
      Using cmd = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SELECT_COMMAND, sWhereClause, sOrderByClause, sSortOrderSuffix)
        dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using
      Return dt
    Catch ex As Exception
      ' Callers receive a plain Exception carrying only the original message. The original
      ' exception type and stack trace are not attached to it.
      Throw New Exception(ex.Message)
    End Try


  End Function


  ''' <summary>
  ''' Stores both arguments for later use by ListAsDataTable. No query runs here, and the arguments
  ''' are not checked.
  ''' </summary>
  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)


    mSysArgs = sysArgs

    mdbTransaction = transaction


  End Sub



#Region "Filter Arguments Class"
  ''' <summary>
  ''' Each property setter records a condition on one view column by passing SetFilter the table
  ''' name, the column name, a DbType and a comparison operator. Each getter reads the value back
  ''' through GetFilterValue, which returns the stated default (0, "", False or DateTime.MinValue)
  ''' when nothing is recorded. The operator is an optional property parameter that defaults to "=".
  ''' For example, Quantity("&gt;=") = 5 records Quantity &gt;= 5, and Quantity = 5 records Quantity
  ''' = 5.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' DespatchId is the only property carrying these two attributes. Both bind to the DespatchID
    ''' column of this view.
    ''' </summary>
    <RadPropertyKey("vw_TwoIcDocket", "DespatchID")>
    <DisplayName("False")>
    Public Property DespatchId(Optional arithOperator As String = "=") As Integer
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
      End Set
      Get
        ' Returns 0 when no DespatchID filter has been recorded, so an unset filter and a filter
        ' on 0 read back the same.
        Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
      End Get
    End Property

    ''' <summary>
    ''' The list overload writes to the same DespatchID column as DespatchId but hands SetFilter the
    ''' whole list plus two extra name arguments. Because the property is WriteOnly, a list filter
    ''' cannot be read back through this class.
    ''' </summary>
    Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
      End Set
    End Property

    Public Property DespatchRef(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        ' String columns are passed with DbType.AnsiString, which is a non-Unicode parameter type.
        ' Every text filter in this class uses this same type.
        SetFilter(TABLE_NAME, "DespatchRef", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
      End Get
    End Property

    Public Property UseArrivalDatefor2icEffectiveDate(Optional arithOperator As String = "=") As Boolean
      Set(ByVal value As Boolean)
        SetFilter(TABLE_NAME, "UseArrivalDatefor2icEffectiveDate", DbType.Boolean, value, arithOperator)
      End Set
      Get
        ' False is both the default and a valid filter value, so the getter alone cannot tell
        ' whether a False filter was set.
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "UseArrivalDatefor2icEffectiveDate", False)
      End Get
    End Property

    Public Property DespatchDate(Optional arithOperator As String = "=") As DateTime
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
      End Set
      Get
        ' DateTime.MinValue is returned when no DespatchDate filter exists. Callers can compare
        ' against it to detect an unset date.
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "DespatchDate", DateTime.MinValue)
      End Get
    End Property

    ''' <summary>
    ''' Records a from/to range on DespatchDate through the base class. It is separate from the
    ''' single-value DespatchDate property, which takes an operator instead.
    ''' </summary>
    Public Sub DespatchDateRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
    End Sub

    Public Property EstimatedArrivalDate(Optional arithOperator As String = "=") As DateTime
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "EstimatedArrivalDate", DateTime.MinValue)
      End Get
    End Property

    ''' <summary>
    ''' Same range helper as DespatchDateRangeSet, applied to the EstimatedArrivalDate column.
    ''' </summary>
    Public Sub EstimatedArrivalDateRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
    End Sub

    Public Property TransportCompanyId(Optional arithOperator As String = "=") As Integer
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "TransportCompanyId", DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "TransportCompanyId", 0)
      End Get
    End Property

    ''' <summary>
    ''' Writes a list of transport company ids against the TransportCompanyId column. It follows the
    ''' same pattern as DespatchIds and cannot be read back.
    ''' </summary>
    Public WriteOnly Property TransportCompanyIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, "TransportCompanyId", DbType.Int32, value, arithOperator, "TransportCompanyIds", "TransportCompanyIds")
      End Set
    End Property

    Public Property TransportCompanyCode(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "TransportCompanyCode", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", "")
      End Get
    End Property

    Public Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", "")
      End Get
    End Property

    ''' <summary>
    ''' The property is spelled PoNumber, while the column key passed to SetFilter and
    ''' GetFilterValue is "PONumber". Both calls must use the column spelling.
    ''' </summary>
    Public Property PoNumber(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
      End Get
    End Property

    Public Property DeliveryCareOf(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "DeliveryCareOf", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryCareOf", "")
      End Get
    End Property

    Public Property DeliveryCityTown(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "DeliveryCityTown", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryCityTown", "")
      End Get
    End Property

    Public Property DeliveryRegion(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "DeliveryRegion", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryRegion", "")
      End Get
    End Property

    ''' <summary>
    ''' Column key "TwoICPhone" differs from the property name only in casing, as with TwoIcEmail
    ''' and TwoIcAddress below.
    ''' </summary>
    Public Property TwoIcPhone(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "TwoICPhone", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "TwoICPhone", "")
      End Get
    End Property

    Public Property TwoIcEmail(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "TwoICEmail", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "TwoICEmail", "")
      End Get
    End Property

    Public Property TwoIcAddress(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "TwoICAddress", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "TwoICAddress", "")
      End Get
    End Property

    Public Property FromName(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "FromName", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "FromName", "")
      End Get
    End Property

    Public Property SourceFacilityDescription(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "SourceFacilityDescription", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityDescription", "")
      End Get
    End Property

    Public Property HireEquipmentRef(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "HireEquipmentRef", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "HireEquipmentRef", "")
      End Get
    End Property

    Public Property TransactionType(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "TransactionType", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "TransactionType", "")
      End Get
    End Property

    ''' <summary>
    ''' An integer filter with a caller-chosen operator. For example, Quantity("&lt;") = 10 records
    ''' Quantity &lt; 10, and the getter returns 10 afterwards.
    ''' </summary>
    Public Property Quantity(Optional arithOperator As String = "=") As Integer
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "Quantity", 0)
      End Get
    End Property

    Public Property PackagingMaterialId(Optional arithOperator As String = "=") As Integer
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "PackagingMaterialId", DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialId", 0)
      End Get
    End Property

    ''' <summary>
    ''' List filter on PackagingMaterialId. Like the other list setters, it targets the single-value
    ''' column name.
    ''' </summary>
    Public WriteOnly Property PackagingMaterialIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, "PackagingMaterialId", DbType.Int32, value, arithOperator, "PackagingMaterialIds", "PackagingMaterialIds")
      End Set
    End Property

    Public Property SourceFacilityId(Optional arithOperator As String = "=") As Integer
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "SourceFacilityId", 0)
      End Get
    End Property

    ''' <summary>
    ''' List filter on SourceFacilityId. It is write-only and shares its column with the
    ''' SourceFacilityId property.
    ''' </summary>
    Public WriteOnly Property SourceFacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
      End Set
    End Property

    ''' <summary>
    ''' The column key is "CustomerID", matching the view spelling returned by
    ''' GetPropertysFieldName.
    ''' </summary>
    Public Property CustomerId(Optional arithOperator As String = "=") As Integer
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerID", 0)
      End Get
    End Property

    ''' <summary>
    ''' List filter on the CustomerID column. Its extra name arguments use the plural property
    ''' spelling "CustomerIds".
    ''' </summary>
    Public WriteOnly Property CustomerIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
      End Set
    End Property

    Public Property PackagingMaterialTypeDescription(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "PackagingMaterialTypeDescription", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "PackagingMaterialTypeDescription", "")
      End Get
    End Property

    Public Property EntityAddressId(Optional arithOperator As String = "=") As Integer
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "EntityAddressId", DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "EntityAddressId", 0)
      End Get
    End Property

    ''' <summary>
    ''' List filter on EntityAddressId, following the same write-only pattern as the other id lists.
    ''' </summary>
    Public WriteOnly Property EntityAddressIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, "EntityAddressId", DbType.Int32, value, arithOperator, "EntityAddressIds", "EntityAddressIds")
      End Set
    End Property

    Public Property HireEquipmentCode(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "HireEquipmentCode", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "HireEquipmentCode", "")
      End Get
    End Property

    Public Property ExternalPackagingAccount(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "ExternalPackagingAccount", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ExternalPackagingAccount", "")
      End Get
    End Property

    Public Property CustExternalPackagingAccount(Optional arithOperator As String = "=") As String
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "CustExternalPackagingAccount", DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "CustExternalPackagingAccount", "")
      End Get
    End Property

    ''' <summary>
    ''' Boolean filter on the "UseTwoICExchangeTransactions" column. As with
    ''' UseArrivalDatefor2icEffectiveDate, unset and False both read back as False.
    ''' </summary>
    Public Property UseTwoIcExchangeTransactions(Optional arithOperator As String = "=") As Boolean
      Set(ByVal value As Boolean)
        SetFilter(TABLE_NAME, "UseTwoICExchangeTransactions", DbType.Boolean, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "UseTwoICExchangeTransactions", False)
      End Get
    End Property

    ''' <summary>
    ''' Adds no state of its own. Recorded filters are held by BaseFilterArguments.
    ''' </summary>
    Public Sub New()

    End Sub
  End Class
#End Region

#Region "Enums"

  ''' <summary>
  ''' Column-name constants whose values equal the names returned by GetPropertysFieldName. Callers
  ''' can refer to view columns without repeating string literals.
  ''' </summary>
  Public Class FieldNames

    Public Const DespatchId As String = "DespatchID"
    Public Const DespatchRef As String = "DespatchRef"
    Public Const UseArrivalDatefor2icEffectiveDate As String = "UseArrivalDatefor2icEffectiveDate"
    Public Const DespatchDate As String = "DespatchDate"
    Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
    Public Const TransportCompanyId As String = "TransportCompanyId"
    Public Const TransportCompanyCode As String = "TransportCompanyCode"
    Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
    Public Const PoNumber As String = "PONumber"
    Public Const DeliveryCareOf As String = "DeliveryCareOf"
    Public Const DeliveryCityTown As String = "DeliveryCityTown"
    Public Const DeliveryRegion As String = "DeliveryRegion"
    Public Const TwoIcPhone As String = "TwoICPhone"
    Public Const TwoIcEmail As String = "TwoICEmail"
    Public Const TwoIcAddress As String = "TwoICAddress"
    Public Const FromName As String = "FromName"
    Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
    Public Const HireEquipmentRef As String = "HireEquipmentRef"
    Public Const TransactionType As String = "TransactionType"
    Public Const Quantity As String = "Quantity"
    Public Const PackagingMaterialId As String = "PackagingMaterialId"
    Public Const SourceFacilityId As String = "SourceFacilityId"
    Public Const CustomerId As String = "CustomerID"
    Public Const PackagingMaterialTypeDescription As String = "PackagingMaterialTypeDescription"
    Public Const EntityAddressId As String = "EntityAddressId"
    Public Const HireEquipmentCode As String = "HireEquipmentCode"
    Public Const ExternalPackagingAccount As String = "ExternalPackagingAccount"
    Public Const CustExternalPackagingAccount As String = "CustExternalPackagingAccount"
    Public Const UseTwoIcExchangeTransactions As String = "UseTwoICExchangeTransactions"


    ''' <summary>
    ''' Lists the same columns in the same order as SELECT_COMMAND, but unqualified and with no
    ''' WHERE clause. Nothing in this class reads this constant.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  DespatchID, DespatchRef, UseArrivalDatefor2icEffectiveDate, DespatchDate, EstimatedArrivalDate, TransportCompanyId, TransportCompanyCode, TransportCompanyDescription, PONumber, DeliveryCareOf, DeliveryCityTown, DeliveryRegion, TwoICPhone, TwoICEmail, TwoICAddress, FromName, SourceFacilityDescription, HireEquipmentRef, TransactionType, Quantity, PackagingMaterialId, SourceFacilityId, CustomerID, PackagingMaterialTypeDescription, EntityAddressId, HireEquipmentCode, ExternalPackagingAccount, CustExternalPackagingAccount, UseTwoICExchangeTransactions FROM dbo.vw_TwoIcDocket"

    ''' <summary>
    ''' Returns a new array on each call, in the same order as ListAsDataTableColumnIndex. For
    ''' example, ToArray()(ListAsDataTableColumnIndex.Quantity) is "Quantity", at index 19.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {DespatchId, DespatchRef, UseArrivalDatefor2icEffectiveDate, DespatchDate, EstimatedArrivalDate, TransportCompanyId, TransportCompanyCode, TransportCompanyDescription, PoNumber, DeliveryCareOf, DeliveryCityTown, DeliveryRegion, TwoIcPhone, TwoIcEmail, TwoIcAddress, FromName, SourceFacilityDescription, HireEquipmentRef, TransactionType, Quantity, PackagingMaterialId, SourceFacilityId, CustomerId, PackagingMaterialTypeDescription, EntityAddressId, HireEquipmentCode, ExternalPackagingAccount, CustExternalPackagingAccount, UseTwoIcExchangeTransactions}
    End Function

    Public Sub New()

    End Sub
  End Class

  ''' <summary>
  ''' Ordinals match column positions in the DataTable from ListAsDataTable because SELECT_COMMAND
  ''' lists the columns in this order. For example, a row's CustomerId value is read at position 22.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
    DespatchId                            '0
    DespatchRef                           '1
    UseArrivalDatefor2icEffectiveDate     '2
    DespatchDate                          '3
    EstimatedArrivalDate                  '4
    TransportCompanyId                    '5
    TransportCompanyCode                  '6
    TransportCompanyDescription           '7
    PoNumber                              '8
    DeliveryCareOf                        '9
    DeliveryCityTown                      '10
    DeliveryRegion                        '11
    TwoIcPhone                            '12
    TwoIcEmail                            '13
    TwoIcAddress                          '14
    FromName                              '15
    SourceFacilityDescription             '16
    HireEquipmentRef                      '17
    TransactionType                       '18
    Quantity                              '19
    PackagingMaterialId                   '20
    SourceFacilityId                      '21
    CustomerId                            '22
    PackagingMaterialTypeDescription      '23
    EntityAddressId                       '24
    HireEquipmentCode                     '25
    ExternalPackagingAccount              '26
    CustExternalPackagingAccount          '27
    ''' <summary>
    ''' The last ordinal is 28, so the enum covers all 29 selected columns. A new column must be
    ''' appended here and at the end of every matching list.
    ''' </summary>
    UseTwoIcExchangeTransactions          '28
  End Enum

#End Region

End Class
