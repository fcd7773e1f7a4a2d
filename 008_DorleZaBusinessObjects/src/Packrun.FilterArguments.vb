' Packrun adds two read queries, a typed filter builder and an interface bridge.
' GetPackrunsForFreshQuality joins each packrun to its planting, supplier, produce, variety,
' graders, market and supervisor. It keeps only packruns created in the last 14 days, narrows them
' by optional facility and code matches, and returns one row per value of the DISPLAY_FIELDNAME
' column. The nested FilterArguments class turns each property assignment into a table-and-column
' filter through SetFilter or SetDateRange, and reads it back with GetFilterValue.
' GetSupplierIdByPackrunId uses that class to look up a single supplier id.
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Representation of rec on database
''' </summary>	
Partial Public Class Packrun
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject
    Implements ICharacteristicType
    Implements IOperationalCostClass


#Region "Table and Fields"
#End Region

#Region "Instance Interface"
#Region "Standard Methods Required On Entity"
    ''' <summary>
    ''' For getting all Packruns by facility
    ''' </summary>
    ''' <param name="facilityid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPackrunsForFreshQuality(ByVal facilityid As Integer?, ByVal packrunCode As String, ByVal graderCode As String, ByVal supplierCode As String, ByVal varietyCode As String, ByVal produceCode As String) As DataTable
        ' The SELECT below has no WHERE of its own; filtering comes from the parameters list and
        ' whereClause, which are both handed to Data.CreateCommand.
        Dim sql As String

        ' Every join is INNER, so a packrun with no PackrunToGrader row, no matching Market or no
        ' supervisor user is left out. A packrun linked to two graders comes back as two rows,
        ' which the grouping after the query collapses. A market id of -1 gives an empty
        ' MarketDescription instead of that market's text.
        sql = "SELECT 
	            dbo.Packrun.PackrunId,
	            dbo.Packrun.PackrunCode,
	            dbo.Packrun.DeletedDate,
	            dbo.Packrun.ConcurTimeStamp,
	            dbo.Supplier.SupplierId,
	            dbo.Supplier.SupplierCode,
	            dbo.SupplierModule.SupplierModuleId,
	            dbo.Planting.PlantingId,
	            dbo.Variety.VarietyId,
	            dbo.Variety.VarietyCode,
	            dbo.Produce.ProduceId,
	            dbo.Produce.ProduceCode,
	            dbo.Grader.GraderId,
	            dbo.Grader.GraderCode,
	            dbo.Packrun.StartDateTime,
	            CASE
		            dbo.Market.MarketId
		            WHEN -1 THEN ''
		            ELSE dbo.Market.MarketDescription
	            END AS MarketDescription,
	            Core.AppUser.AppUserName As Supervisor
            FROM dbo.Packrun
	            INNER JOIN dbo.Planting ON dbo.Packrun.PlantingId = dbo.Planting.PlantingId
	            INNER JOIN dbo.SupplierModule ON dbo.Planting.SupplierModuleId = dbo.SupplierModule.SupplierModuleId
	            INNER JOIN dbo.Supplier ON dbo.SupplierModule.SupplierId = dbo.Supplier.SupplierId
	            INNER JOIN dbo.Produce ON dbo.Planting.ProduceId = dbo.Produce.ProduceId
		            AND dbo.Planting.ProduceId = dbo.Produce.ProduceId
	            INNER JOIN dbo.Variety ON dbo.Planting.VarietyId = dbo.Variety.VarietyId
	            INNER JOIN dbo.PackrunToGrader ON dbo.Packrun.PackrunId = dbo.PackrunToGrader.PackrunId
	            INNER JOIN dbo.Grader ON dbo.PackrunToGrader.GraderId = dbo.Grader.GraderId
	            INNER JOIN dbo.Market ON dbo.Packrun.MarketId = dbo.Market.MarketId
	            INNER JOIN Core.AppUser ON dbo.Packrun.SupervisorAppUserId = Core.AppUser.AppUserId"

        ' Passed empty as the last argument of CreateCommand; nothing else in this method sets it.
        Dim packrunCodeKey As String = ""
        Dim whereClause As String = ""
        Dim parameters As New List(Of IFilterParameter)

        ' This filter is added on every call, whatever the arguments. It keeps rows whose
        ' CreatedDateTime is strictly later than the date 14 days before the value GetServerDate
        ' returns within the current transaction. Because the operator is ">" and the type is
        ' DbType.Date, a packrun created exactly on the cutoff date is excluded.
        parameters.Add(New Torvovia.Core.FilterParameter(ClassNameToText, "CreatedDateTime", DbType.Date, mSysArgs.GetServerDate(mDbTransaction).AddDays(-14), ">"))


        ' Add parameters to filter by facility
        If facilityid.HasValue AndAlso facilityid > 0 Then
            ' A facility id of Nothing, zero or a negative number adds no filter, so packruns from
            ' every facility are returned.
            parameters.Add(New FilterParameter(ClassNameToText, "FacilityId", DbType.Int32, facilityid, "="))
        End If

        ' Add parameters to search for packrun code
        If Not (String.IsNullOrEmpty(packrunCode)) Then
            ' The text is wrapped in % on both sides for a contains match: "12" becomes "%12%" and
            ' matches any code with 12 anywhere in it. Null or empty text adds no filter.
            parameters.Add(New FilterParameter(ClassNameToText, "PackrunCode", DbType.String, String.Format("%{0}%", packrunCode), "LIKE"))
        End If

        ' Add parameters to search for grader code
        If Not (String.IsNullOrEmpty(graderCode)) Then
            ' The table name here is "Grader", not ClassNameToText, so the match is on the joined
            ' Grader table's GraderCode. The supplier, variety and produce filters below follow
            ' the same pattern.
            parameters.Add(New FilterParameter("Grader", "GraderCode", DbType.String, String.Format("%{0}%", graderCode), "LIKE"))
        End If

        ' Add parameters to search for supplier code
        If Not (String.IsNullOrEmpty(supplierCode)) Then
            parameters.Add(New FilterParameter("Supplier", "SupplierCode", DbType.String, String.Format("%{0}%", supplierCode), "LIKE"))
        End If

        ' Add parameters to search for variety code
        If Not (String.IsNullOrEmpty(varietyCode)) Then
            parameters.Add(New FilterParameter("Variety", "VarietyCode", DbType.String, String.Format("%{0}%", varietyCode), "LIKE"))
        End If

        ' Add parameters to search for produce code
        If Not (String.IsNullOrEmpty(produceCode)) Then
            parameters.Add(New FilterParameter("Produce", "ProduceCode", DbType.String, String.Format("%{0}%", produceCode), "LIKE"))
        End If

        ' The clause is built from the same list later passed to CreateCommand, so the clause and
        ' the parameter values are created from one source and must be kept together.
        whereClause = Data.CreateWhereFromArrayList(parameters)

        Try

            ' The Using block disposes the command when it ends, including when it is left by the
            ' Return inside it.
            Using command As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, parameters, sql, whereClause, "", packrunCodeKey)
                Dim output As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)

                ' Clone copies only the schema, so newOutput starts empty with the same columns as
                ' the query result.
                Dim newOutput As DataTable = output.Clone

                ' Rows are grouped on the value in the DISPLAY_FIELDNAME column. The anonymous
                ' type is declared with Key so that two rows with equal values fall into the same
                ' group. Groups come out in the order their first row appears in output.
                For Each grp In output.AsEnumerable.GroupBy(Function(row As DataRow) New With {Key .Code = row(DISPLAY_FIELDNAME)})
                    Dim newRow As DataRow = newOutput.NewRow


                    ' Only the first row of each group is kept. For a packrun joined to graders A
                    ' and B, whichever row the database returned first decides which GraderId and
                    ' GraderCode survive.
                    Dim dr As DataRow = grp.First

                    ' The cloned value array is assigned to the new row, which copies every column
                    ' value at once. This works because newOutput has the same column layout as
                    ' output.
                    newRow.ItemArray = dr.ItemArray.Clone

                    newOutput.Rows.Add(newRow)
                Next

                Return newOutput
            End Using

        Catch ex As Exception
            ' Any failure while building the command, running the query or grouping the rows is
            ' thrown on to the caller; this method returns nothing in that case.
            Throw ex
        End Try

    End Function
#End Region

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Parameterised Properties"

        ''' <summary>
        ''' Each property below follows one pattern. The getter returns the filter value stored for
        ''' a table and column, or the given default when none is set. The setter records a filter
        ''' with a DbType and the comparison in arithOperator, which defaults to "=" and is used
        ''' only by the setter. GraderId names "[dbo].[PackrunToGrader]" rather than TABLE_NAME, so
        ''' any query built from it must include that table.
        ''' </summary>
        Public Property GraderId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("[dbo].[PackrunToGrader]", "GraderId", 0)
            End Get
            Set(value As Integer)
                SetFilter("[dbo].[PackrunToGrader]", "GraderId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Ids and Id both point at the PackrunId column of TABLE_NAME. Ids takes a list of
        ''' integers and returns a new empty list when nothing is stored.
        ''' </summary>
        Public Property Ids(Optional arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, "PackrunId", New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' A return value of 0 may mean no id filter has been set, since 0 is the default
                ' given to GetFilterValue.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PlantingId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property BatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column comes from DISPLAY_FIELDNAME, not a literal name. String filters in this
        ''' class are typed DbType.AnsiString.
        ''' </summary>
        Public Property PackrunCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Comments(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Comments", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Comments", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property StartDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is the value returned when no start time filter has been set;
                ' the other date getters use the same default.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "StartDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "StartDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Both bounds go to SetDateRange in one call, so no operator is chosen by the caller. The
        ''' other RangeSet methods below do the same for their own columns.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub

        Public Property EndDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "EndDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "EndDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub EndDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "EndDateTime", fromDate, toDate)
        End Sub

        Public Property GraderCode(Optional arithOperator As String = "=") As String
            Get
                ' This GraderCode filter is keyed to TABLE_NAME, while GetPackrunsForFreshQuality
                ' matches grader codes against the "Grader" table instead.
                Return GetFilterValue(Of String)(TABLE_NAME, "GraderCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GraderCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters DeletedDate between two bounds through SetDateRange, like the other range
        ''' setters.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The getter default is Nothing, not an empty array, so callers must test for Nothing
        ''' before reading the bytes. The setter sends the value as DbType.Binary.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property Inweight(Optional arithOperator As String = "=") As Decimal
            Get
                ' Inweight and LostKgs are Decimal filters that default to 0D when unset.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Inweight", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Inweight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property LostKgs(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "LostKgs", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "LostKgs", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PackrunGroupId(Optional arithOperator As String = "=") As Integer
            Get
                ' The column names from here on end in "ID" and are passed exactly as written,
                ' even where the property names end in "Id".
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunGroupID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunTypeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductOwnerId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductOwnerID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductOwnerID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunStatusID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PaymentRunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentRunID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PaymentRunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property LastUpdated(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "LastUpdated", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "LastUpdated", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub LastUpdatedRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "LastUpdated", fromDate, toDate)
        End Sub

        Public Property FruitTipped(Optional arithOperator As String = "=") As Integer
            Get
                ' FruitTipped is an Int32 column filter with a default of 0, not a Boolean.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FruitTipped", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FruitTipped", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Invoiced(Optional arithOperator As String = "=") As Boolean
            Get
                ' For Boolean getters such as this one, a return of False is the same whether no
                ' filter is set or the filter is set to False.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Invoiced", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Invoiced", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Active(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Active", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Active", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property CustomerGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerGroupId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "CustomerGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property RegradePackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "RegradePackrunId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "RegradePackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunChargeTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunChargeTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunChargeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "OrderId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property IsMultiBatch(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsMultiBatch", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IsMultiBatch", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property TippedWeightFromProduct(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "TippedWeightFromProduct", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "TippedWeightFromProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ApprovedForWebPortal(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ApprovedForWebPortal", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "ApprovedForWebPortal", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column string must match the property name exactly, since it is passed to both
        ''' GetFilterValue and SetFilter as written.
        ''' </summary>
        Public Property TippedSummaryExportedToGardeLin(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "TippedSummaryExportedToGardeLin", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "TippedSummaryExportedToGardeLin", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HarvestDate can be set either as a single comparison through this property or as a
        ''' two-ended range through HarvestDateRangeSet.
        ''' </summary>
        Public Property HarvestDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        Public Property TippedQuantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TippedQuantity", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TippedQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ValidateHarvestDate is stored as a Boolean column filter, the same way as the other flag
        ''' properties.
        ''' </summary>
        Public Property ValidateHarvestDate(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ValidateHarvestDate", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "ValidateHarvestDate", DbType.Boolean, value, arithOperator)
            End Set
        End Property

#End Region

    End Class
#End Region

#Region "Other Interfaces"
    ''' <summary>
    ''' Implements ICharacteristicType.OpenRecord by converting the untyped key with CInt and
    ''' passing it to OpenRecord. A numeric string such as "42" converts to 42, Nothing converts to
    ''' 0, and a value CInt cannot convert throws InvalidCastException.
    ''' </summary>
    Private Function ICharacteristicType_OpenRecord(value As Object) As IMethodResult Implements ICharacteristicType.OpenRecord
        Return OpenRecord(CInt(value))
    End Function
#End Region

#Region "Non-Entity Specific Methods"
    ''' <summary>
    ''' Get supplier ID for a packrunID 
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="packrunID"></param>
    ''' <returns>SupplierId</returns>
    ''' <remarks></remarks>
    Public Function GetSupplierIdByPackrunId(sysArgs As ISystemArguments, packrunId As Integer) As Integer

        ' The statement has no WHERE of its own; the packrun id filter is added through
        ' whereClause. Both joins are INNER, so a packrun with no planting or no supplier module
        ' gives no row.
        Dim sql As String = "SELECT SupplierModule.SupplierId
FROM Packrun
INNER JOIN Planting ON Packrun.PlantingId = Planting.PlantingId
INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId"

        ' A new FilterArguments instance is used as the parameter holder here, not the plain list
        ' the other query builds.
        Dim args As New FilterArguments
        ' The integer id is added with DbType.AnsiString and the "=" operator.
        args.AddParameter(TABLE_NAME, "PackrunId", DbType.AnsiString, packrunId, "=")

        ' The clause is built from the FilterArguments parameter list, and args itself is passed
        ' to CreateCommand, so both come from one set of filters.
        Dim whereClause As String = Data.CreateWhereFromArrayList(args.FilterParameters)

        ' The command runs with the sysArgs argument and Nothing for the transaction, not the
        ' instance's mSysArgs and mDbTransaction. It therefore does not join any transaction this
        ' object has open.
        Using command As DbCommand = Data.CreateCommand(sysArgs, Nothing, args, sql, whereClause, String.Empty, String.Empty)
            ' The single SupplierId is read as an Integer. -1 is passed as the fallback argument,
            ' which callers can use to tell a missing supplier apart from a real id.
            Return Data.ExecuteScalar(Of Integer)(sysArgs, command, -1)
        End Using

    End Function

#End Region

End Class
