' Maps the Facility table to and from an in-memory single-row DataTable and runs the SQL the class
' needs: one select for the record, one for lists, one for mobile devices, plus scalar lookups.
' mDataTableInit builds the column schema and its defaults. The RecordData setter writes a
' dictionary into that row, then derives the new and deleted flags from the FacilityId and
' DeletedDate columns. The nested FilterArguments class records column, operator and value filters
' through SetFilter. CreateWhereFromArrayList then turns them into the WHERE clause that FetchList
' and ListAsDataTableForMobile pass on to the base query helpers. ValidateRecord checks the loaded
' values and reports every missing field at once.
Option Strict On
Option Explicit On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports System.Linq
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data


Partial Public Class Facility
  Inherits BaseBusinessClass

  ''' <summary>
  ''' Counts Facility rows whose PackrunEdiDeliveryMethodId equals value and whose DeletedDate is on
  ''' or after deletedDate; both filters go into one FilterArguments and are combined by the base
  ''' RecordCount. For example, value 3 counts only rows using delivery method 3 whose DeletedDate
  ''' is not earlier than the given date.
  ''' </summary>
  Public Function RecordCountByPackrunEdiDeliveryMethodId(value As Integer, deletedDate as Date) As Integer
    ' Comparison operator for the DeletedDate filter; the delivery method filter uses "=" written
    ' inline.
    Const FacilityFA As String = ">="

    Dim FilterArgs As New FilterArguments

    With filterArgs

      .DeletedDate(FacilityFA) = deletedDate
      .PackrunEdiDeliveryMethodId("=") = value

      ' The Return sits inside the With block, so the count goes back as soon as both filters are
      ' set.
      Return Me.RecordCount(filterArgs)
    End With
  End Function

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Each constructor only forwards its arguments to the base constructor with the same signature.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments,
                 ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Calls the base setup first, then sets the Facility-specific flags. UsesDeletedDate tells the
  ''' base class that this table marks rows through its DeletedDate column.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)

    ' The readable class name comes from ClassNameToText rather than a literal.
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

  ''' <summary>
  ''' Returns the select that selects the rows of the table corres ponding to this class.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    ' Reads the stored Facility columns with no WHERE clause, so as written it returns every row.
    ' Most names match the columns created in mDataTableInit, so keep the two in step when adding
    ' or removing a field.
    Return "" _
           & "SELECT " _
           & " FacilityId, FacilityCode, FacilityDescription, FacilityTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IpNumber, EntityId, CustomerGroupId, PackerId, GraderId, LabelAddressText, AutoTransfer, TransferToFacilityId, FreightPayeeCode, AutoLoadAndTransfer, WeightOnInwardsReceipt, EnableSiteToSiteTransfers, AccountingBranchId, MarketCreditSystemCode, LocationRoomID, UseDetailsForDocs, " _
           & "ReportAddress" _
           & ", Phone" _
           & ", Fax" _
           & ", Email" _
           & ", WebAddress" _
           & ", GSTNumber" _
           & ", ABNNumber" _
           & ", Logo" _
           & ", BankDetails" _
           & ", RepName" _
           & ", SpecifyTransferValidation, StrictTransferValidation, RegionId, InwardsCustomFileFormatId, EnableInwardsReceiptEdi, DespatchCustomFileFormatId, EnableDespatchEdi, InwardsEdiDeliveryMethodId, EnablePackrunEdi, DespatchEdiDeliveryMethodId, PackrunCustomFileFormatId, PackrunEdiDeliveryMethodId, InwardsEdiReportFormatId, PackrunEdiReportFormatId, DespatchEdiReportFormatId, EDIName, " _
           & "ExternalPackagingAccount" _
           & ", TwoICPhone" _
           & ", TwoICEmail" _
           & ", TwoICAddress" _
           & " FROM " _
           & "[dbo].[Facility]"

  End Function

  ''' <summary>
  ''' The getter converts mDataRow into a dictionary through DataRowToRecordData. The setter copies
  ''' a dictionary into the row and then recomputes the record state from it.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      Dim RowId As Object

      ' RecordDataToDataRow writes into mDataRow, so a row has to exist first; NewData supplies it
      ' when nothing is loaded yet.
      If mDataRow Is Nothing Then
        NewData()
      End If

      RecordDataToDataRow(value, mDataRow)
      RowId = mDataRow("FacilityId")
      ' OldId keeps the ID value read after the new data was copied in.
      OldId = ID
      ' A FacilityId of 0, which is the column default, marks the record as new. A dictionary
      ' carrying FacilityId 0 gives mbIsNew True, while FacilityId 42 gives False. CInt requires
      ' the value to be numeric.
      mbIsNew = (CInt(RowId) = 0)
      ' EmptyDateValue is also the DeletedDate column default, so a freshly created row counts as
      ' not deleted.
      RecordIsDeleted = (DeletedDate <> EmptyDateValue)
    End Set
  End Property

  ''' <summary>
  ''' Initialises the record.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    ' Builds the schema of the one-table record. The defaults set here are what NewData rows start
    ' with: -1 for most referenced ids, "" for text, False for flags.
    Dim MyDataTable As DataTable
    Dim MyDataColumn As DataColumn

    mDataTable = New DataTable()
    MyDataTable = mDataTable

    ' The 0 default is what the RecordData setter tests to treat a record as new.
    MyDataColumn = New DataColumn("FacilityId", GetType(Integer))
    MyDataColumn.DefaultValue = 0
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("FacilityCode", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("FacilityDescription", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("FacilityTypeId", GetType(Integer))
    ' Referenced ids default to -1. ValidateRecord tests most of them against 0, and
    ' TransferToFacilityId against -1.
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    ' The default must stay equal to EmptyDateValue, or new records would be flagged as deleted by
    ' the RecordData setter.
    MyDataColumn = New DataColumn("DeletedDate", GetType(Date))
    MyDataColumn.DefaultValue = EmptyDateValue
    MyDataTable.Columns.Add(MyDataColumn)

    ' This column has no default, so a new row holds DBNull here until a value is set.
    MyDataColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
    MyDataTable.Columns.Add(MyDataColumn)

    ' Binary column; GetMaxTimestamp reads the largest stored value of it.
    MyDataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
    MyDataColumn.DefaultValue = Nothing
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("IpNumber", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("EntityId", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("CustomerGroupId", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("PackerId", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("GraderId", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("LabelAddressText", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("AutoTransfer", GetType(Boolean))
    MyDataColumn.DefaultValue = False
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("TransferToFacilityId", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("FreightPayeeCode", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("AutoLoadAndTransfer", GetType(Boolean))
    MyDataColumn.DefaultValue = False
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("WeightOnInwardsReceipt", GetType(Boolean))
    MyDataColumn.DefaultValue = False
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("EnableSiteToSiteTransfers", GetType(Boolean))
    MyDataColumn.DefaultValue = False
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("AccountingBranchId", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("MarketCreditSystemCode", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("LocationRoomID", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("UseDetailsForDocs", GetType(Boolean))
    MyDataColumn.DefaultValue = False
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("ReportAddress", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("Phone", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("Fax", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("Email", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("WebAddress", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("GSTNumber", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("ABNNumber", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    ' Logo defaults to DBNull rather than an empty array, unlike the text columns, which default
    ' to "".
    MyDataColumn = New DataColumn("Logo", GetType(Byte()))
    MyDataColumn.DefaultValue = DBNull.Value
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = new DataColumn("BankDetails", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    ' The column name comes from the DISPLAY_FIELDNAME constant, not a literal, so its name
    ' depends on that constant.
    MyDataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("SpecifyTransferValidation", GetType(Boolean))
    MyDataColumn.DefaultValue = False
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("StrictTransferValidation", GetType(Boolean))
    MyDataColumn.DefaultValue = False
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("RegionId", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("InwardsCustomFileFormatId", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("EnableInwardsReceiptEdi", GetType(Boolean))
    MyDataColumn.DefaultValue = False
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("DespatchCustomFileFormatId", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("EnableDespatchEdi", GetType(Boolean))
    MyDataColumn.DefaultValue = False
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("InwardsEdiDeliveryMethodId", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("EnablePackrunEdi", GetType(Boolean))
    MyDataColumn.DefaultValue = False
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("DespatchEdiDeliveryMethodId", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("PackrunCustomFileFormatId", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("PackrunEdiDeliveryMethodId", GetType(Integer))
    MyDataColumn.DefaultValue = -1
    MyDataTable.Columns.Add(MyDataColumn)

    ' The three report format ids default to 0, unlike the other referenced ids, which default to
    ' -1.
    MyDataColumn = New DataColumn("InwardsEdiReportFormatId", GetType(Integer))
    MyDataColumn.DefaultValue = 0
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("PackrunEdiReportFormatId", GetType(Integer))
    MyDataColumn.DefaultValue = 0
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = New DataColumn("DespatchEdiReportFormatId", GetType(Integer))
    MyDataColumn.DefaultValue = 0
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = new DataColumn("EDIName", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = new DataColumn("ExternalPackagingAccount", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = new DataColumn("TwoICPhone", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = new DataColumn("TwoICEmail", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

    MyDataColumn = new DataColumn("TwoICAddress", GetType(String))
    MyDataColumn.DefaultValue = ""
    MyDataTable.Columns.Add(MyDataColumn)

  End Sub

  ''' <summary>
  ''' Returns the largest ConcurTimeStamp across the whole Facility table, deleted rows included.
  ''' The query runs inside mDbTransaction, and Nothing is passed as the fallback value.
  ''' </summary>
  Public Function GetMaxTimestamp() As Byte()
    Dim MySQL As String
    Dim MyDb As Database
    Dim MyDbCommand As DbCommand

    MySQL = "" _
            & "SELECT MAX(ConcurTimeStamp) FROM Facility"

    ' DirectCast requires mSysArgs to be a SystemArguments instance; any other ISystemArguments
    ' throws InvalidCastException here.
    MyDb = DirectCast(mSysArgs, SystemArguments).Db

    Try
      MyDbCommand = MyDb.GetSqlStringCommand(MySQL)
      Return ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, MyDbCommand, Nothing)
    Catch RethrowEx As Exception
      Throw RethrowEx
    End Try
  End Function

  ''' <summary>
  ''' Looks up the BatchCreationRuleId of the packer linked to this facility and returns it as a
  ''' BatchCreationRuleIndex, passing Undefined as the fallback. Because of the inner join, a
  ''' facility whose PackerId matches no Packer row yields no row at all.
  ''' </summary>
  Public Function GetBatchCreationRule() As BatchCreationRule.BatchCreationRuleIndex
    Dim MySQL As String
    Dim MyDb As Database
    Dim MyDbCommand As DbCommand

    MySQL = "" _
            & "SELECT Packer.BatchCreationRuleId FROM Facility INNER JOIN Packer ON Facility.PackerId = Packer.PackerId WHERE FacilityId = @FacilityId"

    MyDb = DirectCast(mSysArgs, SystemArguments).Db

    Try
      MyDbCommand = MyDb.GetSqlStringCommand(MySQL)
      ' The current record's ID value is bound to the @FacilityId parameter instead of being
      ' concatenated into the SQL.
      MyDb.AddInParameter(MyDbCommand, "FacilityId", DbType.Int32, ID)
      Return ExecuteScalar(Of BatchCreationRule.BatchCreationRuleIndex)(mSysArgs, mDbTransaction, MyDbCommand, BatchCreationRule.BatchCreationRuleIndex.Undefined)
    Catch RethrowEx As Exception
      Throw RethrowEx
    End Try
  End Function

  ''' <summary>
  ''' Only an empty OptionalStringArgument is handled; any other value throws SystemException. The
  ''' list select joins the lookup tables for display names and adds an Id filter. It then builds
  ''' the WHERE clause from the filters and hands everything to the base FetchList overload.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

    Dim SelectStatement As String
    Dim JoinSql As String
    Dim WhereSql As String

    ' A missing filter object is replaced with an empty one so that OptionalStringArgument can be
    ' read and filters can be added.
    If filterArgs Is Nothing
      filterArgs = new FilterArguments
    End If

    Select Case filterArgs.OptionalStringArgument
      Case ""

        ' All joins are INNER joins, so a facility without a matching FacilityType, Entity,
        ' CustomerGroup, Packer, Grader, LocationRoom or transfer facility row is left out of the
        ' list. The alias f is a second copy of Facility, used to show the name of the
        ' TransferToFacilityId facility.
        SelectStatement = "SELECT [dbo].[Facility].FacilityId as ID, [dbo].[Facility].FacilityCode AS [Code], [dbo].[Facility].FacilityDescription AS [Description], [dbo].[FacilityType].FacilityTypeId, [dbo].[FacilityType].FacilityTypeDescription AS [Type], [dbo].[Facility].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Facility].IpNumber AS [IP Number], [dbo].[Entity].EntityId, [dbo].[Entity].EntityName AS [Entity], [dbo].[CustomerGroup].CustomerGroupID, [dbo].[CustomerGroup].CustomerGroupDescription AS [Customer Group], [dbo].[Packer].PackerId, [dbo].[Packer].PackerDescription AS [Packer], [dbo].[Grader].GraderId, [dbo].[Grader].GraderDescription AS [Grader], [dbo].[Facility].LabelAddressText AS [Label Address Text], [dbo].[Facility].AutoTransfer AS [Auto Transfer], [dbo].[Facility].AutoLoadAndTransfer AS [Auto Load and Transfer], f.FacilityDescription AS [Transfer To Facility], [dbo].[Facility].WeightOnInwardsReceipt AS [Weight On Inwards Receipt], [dbo].[Facility].MarketCreditSystemCode AS [Market Credit System Code], [dbo].[Facility].UseDetailsForDocs AS [Use Details For Docs], [dbo].[Facility].ReportAddress AS [Report Address], [dbo].[Facility].Phone AS [Phone], [dbo].[Facility].Fax AS [Fax], [dbo].[Facility].Email AS [Email], [dbo].[Facility].WebAddress AS [Web Address], [dbo].[Facility].GSTNumber AS [GSTNumber], [dbo].[Facility].ABNNumber AS [ABNNumber], [dbo].[Facility].Logo AS [Logo], [dbo].[Facility].BankDetails AS [Bank Details], [dbo].[Facility].RepName AS [Rep Name] FROM [dbo].[Facility] " &
            " INNER JOIN dbo.[FacilityType] ON [dbo].[Facility].[FacilityTypeId] = dbo.[FacilityType].[FacilityTypeId] INNER JOIN dbo.[Entity] ON [dbo].[Facility].[EntityId] = dbo.[Entity].[EntityId] INNER JOIN dbo.[CustomerGroup] ON [dbo].[Facility].[CustomerGroupId] = dbo.[CustomerGroup].[CustomerGroupID] INNER JOIN dbo.[Packer] ON [dbo].[Facility].[PackerId] = dbo.[Packer].[PackerId] INNER JOIN dbo.[Grader] ON [dbo].[Facility].[GraderId] = dbo.[Grader].[GraderId] INNER JOIN dbo.[Facility] f ON [dbo].[Facility].[TransferToFacilityId] = f.[FacilityId]" &
            "Inner Join dbo.[LocationRoom] ON [dbo].[Facility].[LocationRoomID] = dbo.[LocationRoom].[LocationRoomId]"

        JoinSql = ""
        If filterArgs Is Nothing
          filterArgs = new FilterArguments
        End If
        ' DirectCast requires the caller's filter to be this class's FilterArguments. The Id
        ' filter is added to the caller's own object, so it stays set on that object after the
        ' call.
        With DirectCast(filterArgs, FilterArguments)
          ' Adds FacilityId > -1 to whatever filters the caller supplied.
          .Id(">") = -1
        End With
      Case Else
        throw new SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' The WHERE clause is built after the Id filter is added, so that filter is included.
    WhereSql = CreateWhereFromArrayList(filterArgs)

    ' JoinSql is empty because the joins are already part of SelectStatement.
    FetchList = FetchList(filterArgs, SelectStatement, WhereSql, OrderBySql, joinsql)

  End Function

  ''' <summary>
  ''' Checks that the minimum data required to save is present
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    ' Collects every failed check instead of stopping at the first one. An empty list means the
    ' record may be saved, and each result names the field it refers to.
    Dim ValidateResults As New List(Of IValidateRecordResult)

    ' IsNullOrEmpty rejects Nothing and "", but a code made only of spaces passes.
    If String.IsNullOrEmpty(FacilityCode) Then
      ValidateResults.Add(New ValidateRecordResult("FacilityCode", $"Code must be specified."))
    End If


    If String.IsNullOrEmpty(FacilityDescription) Then
      ValidateResults.Add(New ValidateRecordResult("FacilityDescription", $"Description must be specified."))
    End If


    ' This check and the id checks after it treat 0 as "not chosen".
    If FacilityTypeId = 0 Then
      ValidateResults.Add(New ValidateRecordResult("FacilityTypeId", $"Type must be specified."))
    End If


    If EntityId = 0 Then
      ValidateResults.Add(New ValidateRecordResult("EntityId", $"Entity must be specified."))
    End If


    If CustomerGroupId = 0 Then
      ValidateResults.Add(New ValidateRecordResult("CustomerGroupId", $"Customer Group must be specified."))
    End If


    If PackerId = 0 Then
      ValidateResults.Add(New ValidateRecordResult("PackerId", $"Packer must be specified."))
    End If


    If GraderId = 0 Then
      ValidateResults.Add(New ValidateRecordResult("GraderId", $"Grader must be specified."))
    End If


    If RegionId = 0 Then
      ValidateResults.Add(New ValidateRecordResult("RegionId", $"Region must be specified."))
    End If


    If LocationRoomId = 0 Then
      ValidateResults.Add(New ValidateRecordResult("LocationRoomID", $"Location Room must be specified."))
    End If


    ' The target facility is only required when AutoTransfer is on, and -1 is the column default.
    ' So ticking AutoTransfer without picking a target adds this failure, while a target of 0
    ' passes this check.
    If AutoTransfer AndAlso TransferToFacilityId = -1 Then
      ValidateResults.Add(New ValidateRecordResult("TransferToFacilityId", $"Transfer To Facility must be specified"))
    End If

    ' The file format and delivery method ids are checked whatever the matching Enable…Edi flags
    ' are set to.
    If DespatchCustomFileFormatId = 0 Then
      ValidateResults.Add(New ValidateRecordResult("DespatchCustomFileFormatId", $"Despatch Custom File Format must be specified."))
    End If


    If PackrunCustomFileFormatId = 0 Then
      ValidateResults.Add(New ValidateRecordResult("PackrunCustomFileFormatId", $"Packrun Custom File Format must be specified."))
    End If


    If InwardsCustomFileFormatId = 0 Then
      ValidateResults.Add(New ValidateRecordResult("InwardsCustomFileFormatId", $"Inwards Custom File Format must be specified."))
    End If


    If InwardsEdiDeliveryMethodId = 0 Then
      ValidateResults.Add(New ValidateRecordResult("InwardsEdiDeliveryMethodId", $"Inwards Edi Delivery Method must be specified."))
    End If


    If DespatchEdiDeliveryMethodId = 0 Then
      ValidateResults.Add(New ValidateRecordResult("DespatchEdiDeliveryMethodId", $"Despatch Edi Delivery Method must be specified."))
    End If


    If PackrunEdiDeliveryMethodId = 0 Then
      ValidateResults.Add(New ValidateRecordResult("PackrunEdiDeliveryMethodId", $"Packrun Edi Delivery Method must be specified."))
    End If

    Return ValidateResults
  End Function

  ''' <summary>
  ''' Returns DataTable for communicating with mobile device. Searches on code and description fields
  ''' </summary>
  ''' <param name="filterArgs">Search arguments for the query</param>
  ''' <returns>DataTable</returns>
  Public Function ListAsDataTableForMobile(filterArgs As IFilterArguments) As DataTable
    ' Returns a four-column DataTable with aliased headers. It has no joins and no ORDER BY, so
    ' row order is left to the database. The same filterArgs object goes to both
    ' CreateWhereFromArrayList and Data.CreateCommand.
    Dim MySql As String
    Dim JoinSql As String
    Dim OrderBySql As String
    Dim WhereSql As String

    MySql = "SELECT " _
            & "FacilityId, " _
            & "FacilityCode As [Facility Code], " _
            & "FacilityDescription As [Facility Description], " _
            & "WeightOnInwardsReceipt " _
            & "FROM [dbo].[Facility]"
    JoinSql = ""
    OrderBySql = ""

    WhereSql = CreateWhereFromArrayList(filterArgs)
    ' Using disposes the command once ExecuteDataTable has returned its table.
    Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, MySql, WhereSql, OrderBySql, joinsql)
      Return ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
    End Using
  End Function

#Region "      Filter Arguments"

  Partial public Class FilterArguments
    Inherits BaseFilterArguments


    ''' <summary>
    ''' Write-only list filter on FacilityId with the given operator. Unlike the other setters, it
    ''' passes "FacilityIds" twice as extra arguments to SetFilter.
    ''' </summary>
    Public WriteOnly Property FacilityIds(Optional ByVal [arithOperator] As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "FacilityId", System.Data.DbType.Int32, value, [arithOperator], "FacilityIds", "FacilityIds")
      End Set
    End Property

    ''' <summary>
    ''' Filter on FacilityCode taking a list of codes; when none is set, the getter passes an empty
    ''' list as the default.
    ''' </summary>
    Public Property FacilityCodes(Optional ByVal [arithOperator] As String = "=") As List(Of string)
      Get
        Return GetFilterValue(TABLE_NAME, "FacilityCode", new List(Of string))
      End Get
      Set(ByVal value As List(Of String))
        SetFilter(TABLE_NAME, "FacilityCode", System.Data.DbType.AnsiString, value, [arithOperator])
      End Set
    End Property

    ''' <summary>
    ''' Filter on the FacilityId column; FetchList sets it with "&gt;" and -1. The getter passes 0
    ''' as the default when no filter is stored.
    ''' </summary>
    Public Property Id(Optional ByVal [arithOperator] As String = "=") As System.Int32
      Get
        Return GetFilterValue(TABLE_NAME, "FacilityId", 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, "FacilityId", System.Data.DbType.Int32, value, [arithOperator])
      End Set
    End Property

    ''' <summary>
    ''' Each scalar property below follows the same pattern. The setter stores the column, DbType,
    ''' value and operator through SetFilter, and the getter reads the stored value back with a
    ''' type-matching default.
    ''' </summary>
    Public Property FacilityCode(Optional ByVal [arithOperator] As String = "=") As System.String
      Get
        Return GetFilterValue(TABLE_NAME, "FacilityCode", "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, "FacilityCode", System.Data.DbType.AnsiString, value, [arithOperator])
      End Set
    End Property

    Public Property FacilityDescription(Optional ByVal [arithOperator] As String = "=") As System.String
      Get
        Return GetFilterValue(TABLE_NAME, "FacilityDescription", "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, "FacilityDescription", System.Data.DbType.AnsiString, value, [arithOperator])
      End Set
    End Property

    Public Property FacilityTypeId(Optional ByVal [arithOperator] As String = "=") As System.Int32
      Get
        Return GetFilterValue(TABLE_NAME, "FacilityTypeId", 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, "FacilityTypeId", System.Data.DbType.Int32, value, [arithOperator])
      End Set
    End Property

    ''' <summary>
    ''' RecordCountByPackrunEdiDeliveryMethodId sets this with "&gt;=", so only rows deleted on or
    ''' after the date are counted.
    ''' </summary>
    Public Property DeletedDate(Optional ByVal [arithOperator] As String = "=") As System.DateTime
      Get
        Return GetFilterValue(TABLE_NAME, "DeletedDate", DateTime.MinValue)
      End Get
      Set(ByVal value As System.DateTime)
        SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, [arithOperator])
      End Set
    End Property

    ''' <summary>
    ''' Sets a from/to filter on DeletedDate through SetDateRange instead of a single operator.
    ''' </summary>
    Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal [arithOperator] As String = "=") As System.DateTime
      Get
        Return GetFilterValue(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
      End Get
      Set(ByVal value As System.DateTime)
        SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, [arithOperator])
      End Set
    End Property

    ''' <summary>
    ''' Date range on CreatedDateTime through SetDateRange, the same way as DeletedDateRangeSet.
    ''' </summary>
    Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Filters on the binary ConcurTimeStamp column using DbType.Binary; the getter's default is
    ''' Nothing.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal [arithOperator] As String = "=") As System.Byte()
      Get
        Return GetFilterValue(Of System.Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As System.Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, [arithOperator])
      End Set
    End Property

    Public Property IpNumber(Optional ByVal [arithOperator] As String = "=") As System.String
      Get
        Return GetFilterValue(TABLE_NAME, "IpNumber", "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, "IpNumber", System.Data.DbType.AnsiString, value, [arithOperator])
      End Set
    End Property

    Public Property EntityId(Optional ByVal [arithOperator] As String = "=") As System.Int32
      Get
        Return GetFilterValue(TABLE_NAME, "EntityId", 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, "EntityId", System.Data.DbType.Int32, value, [arithOperator])
      End Set
    End Property

    Public Property CustomerGroupId(Optional ByVal [arithOperator] As String = "=") As System.Int32
      Get
        Return GetFilterValue(TABLE_NAME, "CustomerGroupId", 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, "CustomerGroupId", System.Data.DbType.Int32, value, [arithOperator])
      End Set
    End Property

    Public Property PackerId(Optional ByVal [arithOperator] As String = "=") As System.Int32
      Get
        Return GetFilterValue(TABLE_NAME, "PackerId", 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, "PackerId", System.Data.DbType.Int32, value, [arithOperator])
      End Set
    End Property

    Public Property GraderId(Optional ByVal [arithOperator] As String = "=") As System.Int32
      Get
        Return GetFilterValue(TABLE_NAME, "GraderId", 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, "GraderId", System.Data.DbType.Int32, value, [arithOperator])
      End Set
    End Property

    Public Property LabelAddressText(Optional ByVal [arithOperator] As String = "=") As System.String
      Get
        Return GetFilterValue(TABLE_NAME, "LabelAddressText", "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, "LabelAddressText", System.Data.DbType.AnsiString, value, [arithOperator])
      End Set
    End Property

    ''' <summary>
    ''' Boolean filter; the getter returns False when no value is stored.
    ''' </summary>
    Public Property AutoTransfer(Optional ByVal [arithOperator] As String = "=") As System.Boolean
      Get
        Return GetFilterValue(TABLE_NAME, "AutoTransfer", False)
      End Get
      Set(ByVal value As System.Boolean)
        SetFilter(TABLE_NAME, "AutoTransfer", System.Data.DbType.Boolean, value, [arithOperator])
      End Set
    End Property

    ''' <summary>
    ''' The getter default here is 0, while the data column default for TransferToFacilityId is -1.
    ''' </summary>
    Public Property TransferToFacilityId(Optional ByVal [arithOperator] As String = "=") As System.Int32
      Get
        Return GetFilterValue(TABLE_NAME, "TransferToFacilityId", 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, "TransferToFacilityId", System.Data.DbType.Int32, value, [arithOperator])
      End Set
    End Property

    Public Property FreightPayeeCode(Optional ByVal [arithOperator] As String = "=") As System.String
      Get
        Return GetFilterValue(TABLE_NAME, "FreightPayeeCode", "")
      End Get
      Set(ByVal value As String)
          ' Qualifies TABLE_NAME through Facility and passes the operator without brackets; the
          ' arguments still reach SetFilter in the same order as the other setters.
          Me.SetFilter(Facility.TABLE_NAME, "FreightPayeeCode", DbType.AnsiString, value, arithOperator)
      End Set
    End Property


  End Class
#End Region

End Class
