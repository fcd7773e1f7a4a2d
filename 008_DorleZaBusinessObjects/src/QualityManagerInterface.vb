' Reads quality sampling data from a SQL Server database for reports: reject analysis by season,
' packrun and minute of day, sample test values, sample headers with details, and lookup lists of
' sample and test types. Each query method calls GetSysArgs, which builds a new system-arguments
' object and database wrapper from the connection string cached at construction, then binds
' parameters through that wrapper and returns a DataTable or DataSet. The season reject analysis
' also adds zero-quantity rows so each RPIN and variety lists every defect in the packhouse totals
' for its variety. A nested handler logs reported errors to the same database when logging is
' enabled, and a small record type groups a packrun, its QC lot and a list of market hold IDs.
Imports System.Data.SqlClient
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia
Imports Torvovia.Interfaces
Imports DorleZa.DapperObjects

Public Class QualityManagerInterface
    Implements IQualityManagerInterface

    ''' <summary>
    ''' Appears only in the error text raised by GetSysArgs; no lookup by this name happens in this
    ''' class.
    ''' </summary>
    Public Const QUALITY_MANAGER_CONNECTIONSTRINGNAME As String = "$QualityManager"

    ''' <summary>
    ''' Set once by the constructor; a null or empty value is not rejected here but only when a
    ''' query calls GetSysArgs.
    ''' </summary>
    Private Property Cached_QMConnectionString As String
    ''' <summary>
    ''' Filled on first call to GetQualityManagerDatabaseName and reused afterwards.
    ''' </summary>
    Private Property Cached_QMDBName As String
    Private Property ExecutablePath As String
    ''' <summary>
    ''' File name only, because GetFileName drops the folder, e.g. "C:\Apps\Tool.exe" gives
    ''' "Tool.exe.config"; used only in the missing-connection message.
    ''' </summary>
    Private Property ConfigPath As String
    ''' <summary>
    ''' The constructor sets this True whatever connection string it is given, and
    ''' InitialisationError stays empty.
    ''' </summary>
    Public Property Initialised As Boolean
    Public Property InitialisationError As String
    Public Property UseFreshPlatformQuality As Boolean

    ''' <summary>
    ''' Takes the path of the running Windows Forms executable, so this overload needs a WinForms
    ''' host process.
    ''' </summary>
    Public Sub New(ByVal connectionString As String)
        Me.New(System.Windows.Forms.Application.ExecutablePath, connectionString)
    End Sub

    Public Sub New(executablePath As String, connectionString As String)
        Me.Initialised = False
        Me.InitialisationError = String.Empty
        Me.ExecutablePath = executablePath
        Me.ConfigPath = IO.Path.GetFileName(executablePath) & ".config"
        Me.Initialised = True
        Me.Cached_QMConnectionString = connectionString
    End Sub

    ''' <summary>
    ''' Builds Windows-client system arguments over an Enterprise Library SqlDatabase for the cached
    ''' string; throws ArgumentNullException when that string is null or empty, so callers get an
    ''' exception rather than Nothing.
    ''' </summary>
    Private Function GetSysArgs() As ISystemArguments
        Dim Sysargs As ISystemArguments
        Try
            Dim cmConnectionString = Me.Cached_QMConnectionString
            If String.IsNullOrEmpty(cmConnectionString) = True Then
                Throw New ArgumentNullException("A connection string named " & QUALITY_MANAGER_CONNECTIONSTRINGNAME & " was not found in " & Me.ConfigPath)
            End If

            Dim sa = New Core.SystemArguments()
            sa.ClientType = ISystemArguments.ClientTypeIndex.Windows
            sa.ObjectEvents = New Core.ObjectEvents()
            sa.Db = New Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase(cmConnectionString)
            sa.ErrorLoggingIsEnabled = True
            ' The handler keeps a reference to the same arguments object, and logging is switched
            ' on just above, so errors reported through sa.Err go to the Quality Manager database.
            sa.Err = New LogErrorToDbOnShow(sa)
            Sysargs = sa
        Catch ex As Exception
            Throw
        End Try
        Return Sysargs
    End Function

    ''' <summary>
    ''' Passes Nothing for the sample type IDs, which leaves out the type filter entirely.
    ''' </summary>
    Public Function GetSampleResultsDataByPackrunBatch(ByVal packrun As String, ByVal batch As String) As DataSet
        'Batch can either be a * or the ID of a batch or a code
        Return Me.GetSampleResultsDataByPackrunBatchBySampleIDs(packrun, batch, Nothing)
    End Function

    ''' <summary>
    ''' Runs two queries on views filtered by one sample type, pads the first result with zero rows
    ''' for missing defects, and returns a new table sorted by defect then variety.
    ''' </summary>
    Public Function GetRejectAnalysisForSeason(ByVal sampleTypeID As Integer) As DataTable
        Dim sql As String = "SELECT SampleTypeId, DefectDescription, OrchardName, RPINValue, Quantity, VarietyValue, VarietyDescription, PackhousePercentage, RPINQuantity, Percentage, RPINID, IsPhyto, DefectCode, VarietyID, DefectId FROM vw_RejectAnalysisReport"

        ' The same clause is appended to both view queries, so both views must expose
        ' SampleTypeId; the parameter is added again to the second command because each command
        ' has its own parameter collection.
        Dim whereClause As String = " WHERE SampleTypeId = @SampleTypeID "
        sql &= whereClause
        Dim sa = CType(GetSysArgs(), Core.SystemArguments)
        Dim dbCommand = sa.Db.GetSqlStringCommand(sql)
        sa.Db.AddInParameter(dbCommand, "@SampleTypeID", DbType.Int32, sampleTypeID)
        Dim sampleTypeDataSet = Core.Data.ExecuteDataSet(sa, dbCommand)

        'total root level defects for individual rejecants
        Dim getRootLevelDefectTotalsSql = "SELECT SampleTypeId, DefectDescription, DefectTotal, VarietyValue, VarietyDescription, VarietyId, DefectId, PackhousePercentage FROM vw_PackhouseTotals"
        dbCommand = sa.Db.GetSqlStringCommand(getRootLevelDefectTotalsSql & whereClause)
        sa.Db.AddInParameter(dbCommand, "@SampleTypeID", DbType.Int32, sampleTypeID)
        Dim rootLevelDefectDataSet = Core.Data.ExecuteDataSet(sa, dbCommand)

        'generate 'dummy' rows for all root level defects where an individual rejectant's value is 0
        'get the distinct set of fields per rejectant that require dummy rows
        Dim distinctProducts = (From row In sampleTypeDataSet.Tables(0)
                                Select New With {Key .OrchardName = row.Field(Of String)("OrchardName"),
                                    Key .VarietyID = row.Field(Of Integer)("VarietyId"),
                                    Key .RPINID = row.Field(Of Integer)("RPINID"),
                                    Key .RpinValue = row.Field(Of String)("RPINValue")}).Distinct().ToList()
        ' Products are distinct by orchard, variety, RPIN ID and RPIN value; Field(Of Integer)
        ' throws if VarietyId or RPINID is DBNull in any row.
        For Each product In distinctProducts
            Dim filteredDataView As New DataView(sampleTypeDataSet.Tables(0))
            ' Selects the rows already present for this RPIN and variety, e.g. RpinValue R12 and
            ' VarietyID 5 give the filter "RPINValue = 'R12' And VarietyId = 5".
            filteredDataView.RowFilter = String.Format("RPINValue = '{0}' And VarietyId = {1}", product.RpinValue, product.VarietyID)
            Dim rootLevelDataView As New DataView(rootLevelDefectDataSet.Tables(0))
            ' The packhouse totals for this variety give the full defect list every product of
            ' that variety should show.
            rootLevelDataView.RowFilter = String.Format("VarietyId = {0}", product.VarietyID)
            For Each row As DataRowView In rootLevelDataView
                'check if this rejext not present on the filtered data view
                If New DataView(filteredDataView.ToTable) With {.RowFilter = String.Format("DefectId = {0}", CInt(row("DefectId")))}.Count = 0 Then
                    ' Example: a product with rows for defects 1 and 3, in a variety whose totals
                    ' list defects 1, 2 and 3, gets one zero row for defect 2.
                    Dim dr = sampleTypeDataSet.Tables(0).NewRow()
                    dr("DefectDescription") = row("DefectDescription")
                    dr("OrchardName") = product.OrchardName
                    dr("RPINValue") = product.RpinValue
                    dr("Quantity") = 0
                    dr("VarietyValue") = row("VarietyValue")
                    dr("VarietyDescription") = row("VarietyDescription")
                    dr("RPINQuantity") = 0
                    dr("Percentage") = 0
                    dr("RPINID") = product.RPINID
                    dr("ISPhyto") = False
                    ' DefectCode takes the description because the totals query selects no code
                    ' column; DefectId is not set, so padded rows hold DBNull there.
                    dr("DefectCode") = row("DefectDescription")
                    dr("VarietyId") = product.VarietyID
                    ' CDec throws if the totals row has a DBNull PackhousePercentage.
                    dr("PackhousePercentage") = CDec(row("PackhousePercentage"))
                    dr("SampleTypeId") = row("SampleTypeId")

                    sampleTypeDataSet.Tables(0).Rows.Add(dr)
                End If
            Next
        Next

        ' Sorting happens after padding so zero rows sit among the real rows for the same defect
        ' and variety.
        Dim sortedView As New DataView(sampleTypeDataSet.Tables(0))
        sortedView.Sort = "DefectDescription, VarietyValue"

        Return sortedView.ToTable()
    End Function

    ''' <summary>
    ''' Sums item quantities per defect and defect group for one packrun and sample type; the
    ''' DefectGroup join also matches SampleTypeId, so a defect mapped to groups of several types
    ''' counts only under this type's group.
    ''' </summary>
    Public Function GetRejectAnalysisForPackrun(ByVal packrun As String, ByVal sampleTypeID As Integer) As DataTable
        Dim sql As String = "SELECT Sample.SampleTypeId, Sample.PackrunCode, DefectGroup.DefectGroupDescription, Defect.DefectDescription, SUM(SampleItem.Quantity) AS DefectTotal " & _
                            "FROM Sample INNER JOIN SampleItem ON Sample.SampleId = SampleItem.SampleId " & _
                            "INNER JOIN Defect ON SampleItem.DefectId = Defect.DefectId " & _
                            "INNER JOIN DefectToDefectGroup ON Defect.DefectId = DefectToDefectGroup.DefectId " & _
                            "INNER JOIN DefectGroup ON DefectToDefectGroup.DefectGroupId = DefectGroup.DefectGroupId AND Sample.SampleTypeId = DefectGroup.SampleTypeId"
        ' Only items whose DeletedDate equals the library's empty-date constant are kept, and
        ' groups flagged ExcludeFromSummary are dropped.
        Dim whereClause As String = " WHERE Sample.PackrunCode = @Packrun AND Sample.SampleTypeId = @SampleTypeID AND SampleItem.DeletedDate = @DeletedDate AND DefectGroup.ExcludeFromSummary = 0"
        Dim groupClause As String = " GROUP BY Sample.SampleTypeId, Sample.PackrunCode, DefectGroup.DefectGroupDescription, Defect.DefectDescription"
        sql &= whereClause & groupClause

        Dim sa = CType(GetSysArgs(), Core.SystemArguments)
        Dim dbCommand = sa.Db.GetSqlStringCommand(sql)
        sa.Db.AddInParameter(dbCommand, "@Packrun", DbType.String, packrun)
        sa.Db.AddInParameter(dbCommand, "@SampleTypeID", DbType.Int32, sampleTypeID)
        sa.Db.AddInParameter(dbCommand, "@DeletedDate", DbType.DateTime, Torvovia.Interfaces.Constants.EmptyDateValue)
        Dim sampleTypeDataSet = Core.Data.ExecuteDataSet(sa, dbCommand)

        Return sampleTypeDataSet.Tables(0)
    End Function

    ''' <summary>
    ''' Sums defect quantities and sample sizes for one packrun across every sample type whose
    ''' description contains the given text, grouped by defect, type, packrun and season; only
    ''' positive item quantities count.
    ''' </summary>
    Public Function GetRejectAnalysis(ByVal packrun As String, ByVal sampleTypeDescription As String) As DataTable Implements IQualityManagerInterface.GetRejectAnalysis
        Dim getRejectAnalysisSql As String = "SELECT dbo.Defect.DefectDescription, SUM(dbo.SampleItem.Quantity) AS Quantity, dbo.SampleType.SampleTypeDescription, dbo.Sample.PackrunCode, " & _
          "SUM(dbo.Sample.SampleSize) AS SampleSize, dbo.Season.SeasonCode " & _
          "FROM dbo.Sample " & _
          "INNER JOIN dbo.SampleType ON dbo.Sample.SampleTypeId = dbo.SampleType.SampleTypeId " & _
          "INNER JOIN dbo.SampleItem ON dbo.Sample.SampleId = dbo.SampleItem.SampleId " & _
          "INNER JOIN dbo.Defect ON dbo.SampleItem.DefectId = dbo.Defect.DefectId " & _
          "INNER JOIN dbo.DefectToDefectGroup ON Defect.DefectId = DefectToDefectGroup.DefectId " & _
          "INNER JOIN dbo.DefectGroup ON dbo.DefectToDefectGroup.DefectGroupId = dbo.DefectGroup.DefectGroupId AND SampleType.SampleTypeId = DefectGroup.SampleTypeId " & _
          "INNER JOIN dbo.SystemDataProvider ON dbo.SampleType.SystemDataProviderId = dbo.SystemDataProvider.SystemDataProviderId " & _
          "INNER JOIN dbo.Season ON dbo.SystemDataProvider.SeasonId = dbo.Season.SeasonId"
        ' Exclusion here is read from the defect-to-group mapping row, whereas
        ' GetRejectAnalysisForPackrun reads it from DefectGroup.
        Dim whereClause As String = " WHERE Sample.PackrunCode = @Packrun AND SampleItem.Quantity > 0 AND DefectToDefectGroup.ExcludeFromSummary = 0 AND Sample.DeletedDate = @DeletedDate"
        Dim groupByClause As String = " GROUP BY dbo.Defect.DefectDescription, dbo.SampleType.SampleTypeDescription, dbo.Sample.PackrunCode, dbo.Season.SeasonCode"
        ' The text is wrapped in % wildcards, so any % or _ the caller passes also acts as a
        ' wildcard.
        Dim havingClause As String = " HAVING (dbo.SampleType.SampleTypeDescription LIKE '%' + @SampleTypeDescription + '%')"
        getRejectAnalysisSql &= whereClause & groupByClause & havingClause

        Dim sa = CType(GetSysArgs(), Core.SystemArguments)
        Dim dbCommand = sa.Db.GetSqlStringCommand(getRejectAnalysisSql)
        sa.Db.AddInParameter(dbCommand, "@Packrun", DbType.String, packrun)
        sa.Db.AddInParameter(dbCommand, "@DeletedDate", DbType.DateTime, Torvovia.Interfaces.Constants.EmptyDateValue)
        ' A null description becomes an empty string, making the pattern '%%', which matches every
        ' sample type.
        sa.Db.AddInParameter(dbCommand, "@SampleTypeDescription", DbType.String, If(sampleTypeDescription, String.Empty))
        Dim rejectAnalysisDataSet = Core.Data.ExecuteDataSet(sa, dbCommand)

        Return rejectAnalysisDataSet.Tables(0)
    End Function

    ''' <summary>
    ''' Same totals as GetRejectAnalysis, split further by the minute of day each sample was taken.
    ''' </summary>
    Public Function GetRejectAnalysisByTimeForPackrun(ByVal packrun As String, ByVal sampleTypeDescription As String) As DataTable Implements IQualityManagerInterface.GetRejectAnalysisByTimeForPackrun
        Dim getRejectAnalysisSql As String = "SELECT dbo.Defect.DefectDescription, SUM(dbo.SampleItem.Quantity) AS Quantity, dbo.SampleType.SampleTypeDescription, dbo.Sample.PackrunCode, " &
          "SUM(dbo.Sample.SampleSize) AS SampleSize, dbo.Season.SeasonCode, " &
          " Format(DATEADD(mi, DATEDIFF(mi, 0, Sample.SampleDateTime), 0),'HH:mm','en-us') AS SampleDateTime " &
          "FROM dbo.Sample " &
          "INNER JOIN dbo.SampleType ON dbo.Sample.SampleTypeId = dbo.SampleType.SampleTypeId " &
          "INNER JOIN dbo.SampleItem ON dbo.Sample.SampleId = dbo.SampleItem.SampleId " &
          "INNER JOIN dbo.Defect ON dbo.SampleItem.DefectId = dbo.Defect.DefectId " &
          "INNER JOIN dbo.DefectToDefectGroup ON Defect.DefectId = DefectToDefectGroup.DefectId " &
          "INNER JOIN dbo.DefectGroup ON dbo.DefectToDefectGroup.DefectGroupId = dbo.DefectGroup.DefectGroupId AND SampleType.SampleTypeId = DefectGroup.SampleTypeId " &
          "INNER JOIN dbo.SystemDataProvider ON dbo.SampleType.SystemDataProviderId = dbo.SystemDataProvider.SystemDataProviderId " &
          "INNER JOIN dbo.Season ON dbo.SystemDataProvider.SeasonId = dbo.Season.SeasonId"
        Dim whereClause As String = " WHERE Sample.PackrunCode = @Packrun AND SampleItem.Quantity > 0 AND DefectToDefectGroup.ExcludeFromSummary = 0 AND Sample.DeletedDate = @DeletedDate"
        ' SQL Server cannot group by a select alias, so the time expression is repeated exactly
        ' here.
        Dim groupByClause As String = " GROUP BY dbo.Defect.DefectDescription, dbo.SampleType.SampleTypeDescription, dbo.Sample.PackrunCode, dbo.Season.SeasonCode, Format(DATEADD(mi, DATEDIFF(mi, 0, Sample.SampleDateTime), 0),'HH:mm','en-us') "
        Dim havingClause As String = " HAVING (dbo.SampleType.SampleTypeDescription LIKE '%' + @SampleTypeDescription + '%')"
        getRejectAnalysisSql &= whereClause & groupByClause & havingClause

        Dim sa = CType(GetSysArgs(), Core.SystemArguments)
        Dim dbCommand = sa.Db.GetSqlStringCommand(getRejectAnalysisSql)
        sa.Db.AddInParameter(dbCommand, "@Packrun", DbType.String, packrun)
        sa.Db.AddInParameter(dbCommand, "@DeletedDate", DbType.DateTime, Torvovia.Interfaces.Constants.EmptyDateValue)
        sa.Db.AddInParameter(dbCommand, "@SampleTypeDescription", DbType.String, If(sampleTypeDescription, String.Empty))
        Dim rejectAnalysisDataSet = Core.Data.ExecuteDataSet(sa, dbCommand)

        Return rejectAnalysisDataSet.Tables(0)
    End Function

    ''' <summary>
    ''' Returns one row per test item value, with no aggregation, for tests on the packrun whose
    ''' type description contains the given text; a null type text matches all types.
    ''' </summary>
    Public Function GetSampleTestsForPackrun(ByVal packrun As String, ByVal sampleTestTypeDescription As String) As DataTable Implements IQualityManagerInterface.GetSampleTestsForPackrun
        Dim sql As String = "SELECT SampleTest.PackrunCode, SampleTestMethod.SampleTestMethodDescription, SampleTest.SampleNumber, SampleTestItem.ItemValue, " & _
                            "SampleTestType.SampleTestTypeDescription, SampleTest.Notes, SampleTestItem.FruitIndex, SampleTestMethod.SampleTestMethodId " & _
                            "FROM SampleTest INNER JOIN SampleTestMethodHeader ON SampleTest.SampleTestId = SampleTestMethodHeader.SampleTestId " & _
                            "INNER JOIN SampleTestMethod ON SampleTestMethodHeader.SampleTestMethodId = SampleTestMethod.SampleTestMethodId " & _
                            "INNER JOIN SampleTestItem ON SampleTestMethodHeader.SampleTestMethodHeaderId = SampleTestItem.SampleTestMethodHeaderId " & _
                            "INNER JOIN SampleTestType ON SampleTest.SampleTestTypeId = SampleTestType.SampleTestTypeId"

        Dim whereClause As String = " WHERE SampleTest.PackrunCode = @Packrun AND SampleTest.DeletedDate = @DeletedDate AND dbo.SampleTestType.SampleTestTypeDescription " & _
                                    "LIKE '%' + @SampleTestTypeDescription + '%'"
        sql &= whereClause

        Dim sa = CType(GetSysArgs(), Core.SystemArguments)
        Dim dbCommand = sa.Db.GetSqlStringCommand(sql)
        sa.Db.AddInParameter(dbCommand, "@Packrun", DbType.String, packrun)
        sa.Db.AddInParameter(dbCommand, "@DeletedDate", DbType.DateTime, Torvovia.Interfaces.Constants.EmptyDateValue)
        sa.Db.AddInParameter(dbCommand, "@SampleTestTypeDescription", DbType.String, If(sampleTestTypeDescription, String.Empty))
        Dim testDataTable = Core.Data.ExecuteDataTable(sa, dbCommand)
        Return testDataTable
    End Function

    ''' <summary>
    ''' One command returns two result sets: headers matching the clause, then non-"Good Fruit"
    ''' detail rows whose SampleId is among those same headers.
    ''' </summary>
    Public Function GetSampleResultsDataByPackrunBatchBySampleIDs(ByVal packrun As String, ByVal batch As String, ByVal sampleTypeIDs() As Integer) As DataSet
        'Batch can either be a * or the ID of a batch or a code
        Dim whereClause As String = " (vw_SampleHeader.PackrunCode = @Packrun) AND (vw_SampleHeader.PackrunBatchCode = ISNULL(@BatchCode,vw_SampleHeader.PackrunBatchCode)) "
        If sampleTypeIDs IsNot Nothing Then
            ' An empty array is treated like Nothing, so no sample type filter is added.
            If sampleTypeIDs.Count > 0 Then
                Dim listOfSampleTypeIDs As String = ""
                ' The IDs are integers written straight into the IN list, e.g. {3, 7} gives "IN
                ' (3,7)".
                For Each sti In sampleTypeIDs
                    If Len(listOfSampleTypeIDs) > 0 Then
                        listOfSampleTypeIDs &= ","
                    End If
                    listOfSampleTypeIDs &= sti.ToString
                Next
                whereClause &= "  AND (vw_SampleHeader.SampleTypeId IN (" & listOfSampleTypeIDs & ")) "
            End If
        End If

        Dim sql = "SELECT * FROM vw_SampleHeader WHERE "
        sql &= whereClause
        ' The clause is used twice, but its named parameters are bound once below and serve both
        ' uses.
        sql &= "; SELECT * FROM vw_SampleDetails WHERE DefectDescription <> 'Good Fruit' And  vw_SampleDetails.SampleId IN (SELECT vw_SampleHeader.SampleId FROM vw_SampleHeader WHERE "
        sql &= whereClause
        sql &= ")"
        Dim sa = CType(GetSysArgs(), Core.SystemArguments)
        Dim dbCommand = sa.Db.GetSqlStringCommand(sql)
        sa.Db.AddInParameter(dbCommand, "@Packrun", DbType.String, packrun)
        ' The "*" wildcard binds @BatchCode without a value, relying on the ISNULL fallback in the
        ' clause to match all batches; any other text must equal PackrunBatchCode.
        If batch = "*" Then
            sa.Db.AddInParameter(dbCommand, "@BatchCode", DbType.String)
        Else
            sa.Db.AddInParameter(dbCommand, "@BatchCode", DbType.String, batch)
        End If

        Dim ds = Core.Data.ExecuteDataSet(sa, dbCommand)
        ' Naming relies on the header set coming back first and the detail set second, matching
        ' the order in the SQL batch.
        ds.Tables(0).TableName = "SampleHeader"
        ds.Tables(1).TableName = "SampleDetails"

        Return ds
    End Function

    ''' <summary>
    ''' Lists sample types with provider and season, keeping only types whose DeletedDate is later
    ''' than the current server time, with ID and Description aliases for binding.
    ''' </summary>
    Public Function GetSampleTypes() As DataTable
        Dim sa = CType(GetSysArgs(), Core.SystemArguments)
        If sa Is Nothing Then
            Return Nothing
        End If
        Dim sql As String = "SELECT SampleType.SampleTypeId AS ID, SampleType.SampleTypeDescription AS Description, SystemDataProvider.SystemDataProviderName AS Provider, Season.SeasonCode AS Season FROM SampleType INNER JOIN SystemDataProvider ON SampleType.SystemDataProviderId = SystemDataProvider.SystemDataProviderId INNER JOIN Season ON SystemDataProvider.SeasonId = Season.SeasonId WHERE (SampleType.DeletedDate > GETDATE()) ORDER BY SampleType.SampleTypeDescription"
        ' Runs the literal SQL with no transaction and no parameters.
        Dim dt = Core.Data.ExecuteDataTable(sa, Nothing, sql)

        Return dt
    End Function

    ''' <summary>
    ''' Same pattern as GetSampleTypes, for sample test types without provider or season.
    ''' </summary>
    Public Function GetSampleTestTypes() As DataTable
        Dim sa = CType(GetSysArgs(), Core.SystemArguments)
        If sa Is Nothing Then
            Return Nothing
        End If
        Dim sql As String = "SELECT SampleTestType.SampleTestTypeId AS ID, SampleTestType.SampleTestTypeDescription AS Description FROM SampleTestType WHERE (SampleTestType.DeletedDate > GETDATE()) ORDER BY SampleTestType.SampleTestTypeDescription"
        Dim dt = Core.Data.ExecuteDataTable(sa, Nothing, sql)

        Return dt
    End Function

    Public Function GetQualityManagerConnectionString() As String
        Return Me.Cached_QMConnectionString
    End Function
    ''' <summary>
    ''' Parses the cached connection string with SqlConnectionStringBuilder, e.g.
    ''' "Server=s;Database=QM" gives "QM"; if no catalog is set, the cache stays empty and the
    ''' string is parsed again next call.
    ''' </summary>
    Public Function GetQualityManagerDatabaseName() As String
        If String.IsNullOrEmpty(Me.Cached_QMDBName) = True Then
            Dim connectionStringBuilder As New SqlConnectionStringBuilder(Me.GetQualityManagerConnectionString())
            Me.Cached_QMDBName = connectionStringBuilder.InitialCatalog
        End If
        Return Me.Cached_QMDBName
    End Function

    ''' <summary>
    ''' A value of 1 or more passes, so 0.99 fails and 1.00 passes.
    ''' </summary>
    Public Shared Function IsSPIValuePass(ByVal spiValue As Decimal) As Boolean
        Return spiValue >= 1
    End Function

    ''' <summary>
    ''' Every ShowErr overload funnels into the six-argument one, which decides whether to write to
    ''' the error log; the display style is passed along but the final overload never reads it.
    ''' </summary>
    Public Class LogErrorToDbOnShow
        Implements IRenreLorError

        Property SysArgs As ISystemArguments

        Public Sub New(ByVal sysArgs As ISystemArguments)
            Me.SysArgs = sysArgs
        End Sub

        Public Sub ShowErr(ByVal sender As Object, ByVal ex As System.Exception) Implements IRenreLorError.ShowErr
            ' Passes an empty message and no forced logging; the exception alone decides whether a
            ' log entry is written.
            ShowErr(sender, "", ex, False, IRenreLorError.ErrorDisplayStyle.ShowOnScreen)
        End Sub

        Public Sub ShowErr(ByVal sender As Object, ByVal Message As String) Implements IRenreLorError.ShowErr
            ' Message-only calls through this overload are never logged because SendToLog is
            ' False.
            ShowErr(sender, Message, Nothing, False)
        End Sub

        Public Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal errStyle As Torvovia.Interfaces.IRenreLorError.ErrorDisplayStyle) Implements IRenreLorError.ShowErr
            ShowErr(sender, Message, Nothing, False, errStyle)
        End Sub

        Public Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As System.Exception) Implements IRenreLorError.ShowErr
            ShowErr(sender, Message, ex, False)
        End Sub

        Public Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As System.Exception, ByVal SendToLog As Boolean) Implements IRenreLorError.ShowErr
            ShowErr(sender, Message, ex, SendToLog, IRenreLorError.ErrorDisplayStyle.ShowOnScreen)
        End Sub

        ''' <summary>
        ''' Nothing is logged when SysArgs is Nothing or logging is disabled; otherwise an exception
        ''' is logged regardless of SendToLog, while a message without exception is logged only when
        ''' SendToLog is True.
        ''' </summary>
        Public Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As System.Exception, ByVal SendToLog As Boolean, ByVal errStyle As Torvovia.Interfaces.IRenreLorError.ErrorDisplayStyle) Implements IRenreLorError.ShowErr

            Dim errMsg As String
            If ex Is Nothing Then
                errMsg = Message
            Else
                errMsg = ex.Message
                If Message IsNot Nothing Then
                    errMsg = Message & vbCrLf & errMsg
                End If
            End If

            If Me.SysArgs Is Nothing OrElse Me.SysArgs.ErrorLoggingIsEnabled = False Then
                ' do nothing
            Else
                If ex IsNot Nothing Then
                    Try
                        ' _SysArgs is the backing field of the SysArgs auto-property, so this is
                        ' the same object as Me.SysArgs.
                        Core.ErrorLog.LogError(_SysArgs, Message, ex)
                    Catch myExc As Exception
                        ' A failure while logging goes to Trace together with the first error, so
                        ' reporting an error never throws out of this method.
                        Trace.WriteLine("Error in " & Me.GetType.ToString & ".ShowErr : " & myExc.Message)
                        Trace.WriteLine("Original Error = " & ex.ToString)
                    End Try
                Else
                    If SendToLog = True Then
                        Try
                            Core.ErrorLog.LogError(Me.SysArgs, Message)
                        Catch myExc As Exception
                            Trace.WriteLine("Error in " & Me.GetType.ToString & ".ShowErr : " & myExc.Message)
                            Trace.WriteLine("Original Error = " & Message)
                        End Try
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Maps a method result onto the full overload; logging is forced only when the result
        ''' carries an exception, so a Failure without exception writes nothing.
        ''' </summary>
        Public Sub ShowErr(ByVal sender As Object, ByVal result As Torvovia.Interfaces.IMethodResult) Implements IRenreLorError.ShowErr
            Dim sendToLog As Boolean = (result.Exception IsNot Nothing)
            Dim errStyle As IRenreLorError.ErrorDisplayStyle = IRenreLorError.ErrorDisplayStyle.ShowOnScreen
            Dim myErrMsg As String = result.ErrorMessage
            Select Case result.Result
                Case IMethodResult.MethodResultStatus.Abort, IMethodResult.MethodResultStatus.Failure
                    errStyle = IRenreLorError.ErrorDisplayStyle.ElectronicNotificationOfValidationErrors
                Case IMethodResult.MethodResultStatus.ValidationError
                    errStyle = IRenreLorError.ErrorDisplayStyle.ShowOnScreen
                Case IMethodResult.MethodResultStatus.Unknown, IMethodResult.MethodResultStatus.Unchanged
                    errStyle = IRenreLorError.ErrorDisplayStyle.SayNothing
                ' Ok keeps the ShowOnScreen default and still calls through, which logs only if
                ' the result holds an exception.
                Case IMethodResult.MethodResultStatus.Ok
            End Select
            ShowErr(sender, myErrMsg, result.Exception, sendToLog, errStyle)
        End Sub

    End Class
End Class

''' <summary>
''' Groups a packrun and its QC lot, both built in the constructor over the same system arguments,
''' with a list of market hold IDs that stays Nothing until a caller assigns it.
''' </summary>
Public Class QualityMarketHoldRecord
    Private _sysargs As ISystemArguments
    Public Property Packrun As Packrun
    Public Property PackrunQCLot As PackrunQcLot
    Public Property MarketHolds As List(Of Integer)

    Public Sub New(sysArgs As ISystemArguments)
        Me._sysargs = sysArgs
        Me.Packrun = New Packrun(Me._sysargs)
        Me.PackrunQCLot = New PackrunQcLot(Me._sysargs)
    End Sub
End Class
