' Imports a supply plan from a SQL Server view into the application database. ProcessImport first
' reads the whole view into a DataTable. Then, inside one transaction on the application database,
' it saves the plan header with start and end dates taken from those rows, deletes the plan's
' existing lines and rebuilds them. Rows are grouped by their descriptive codes into one
' SupplyPlanLine each, with one SupplyPlanLineIso per week and season holding the summed quantity.
' Codes are resolved to IDs through lookup tables cached per business type for the life of the
' instance, and Init must run first because every other member reads the system arguments it
' stores.
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class SupplyPlanDbImport
	Implements ISupplyPlanImporter

	Private _sysArgs As ISystemArguments
	''' <summary>
	''' Set in ProcessImport and passed to every business object created during the import, so
	''' header and lines are committed together by the single Commit call.
	''' </summary>
	Private _tran As Common.DbTransaction
	Private _reporter As SupplyPlanImportHelper.OnProgressUpdate
	''' <summary>
	''' Whole lookup tables keyed by business class name, loaded on the first lookup of each type
	''' and kept for the instance's lifetime; only CreateProgramme removes an entry.
	''' </summary>
	Private _cache As Dictionary(Of String, DataTable)

	Public ReadOnly Property ViewName
		Get
			Return Registry.AppReg(_sysArgs).SupplyPlanImportView
		End Get
	End Property

	''' <summary>
	''' An empty result makes GetviewData read the view from the application database instead of a
	''' separate server.
	''' </summary>
	Public ReadOnly Property ConnectionString
		Get
			Dim raw = Registry.AppReg(_sysArgs).SupplyPlanImportConnectionString
			' The stored connection string is encrypted and is decrypted on every read.
			Return RadEncrypt.SimpleDecrypt(RadEncrypt.EncryptMethodIndex.ConnectionString, raw)
		End Get
	End Property

	''' <summary>
	''' Column names the view must expose; every NzStr and NzInt read of a view row goes through
	''' these names.
	''' </summary>
	Class ViewFieldNames
		Public Shared Programme As String = "Programme"
		Public Shared VarietyCode As String = "VarietyCode"
		Public Shared BrandCode As String = "Brand"
		Public Shared GrowingMethodCode As String = "GrowMethod"
		Public Shared ArrivalPort As String = "ArrivalPort"
		Public Shared ISOWeek As String = "Week"
		Public Shared Quantity As String = "Qty"
		Public Shared Season As String = "Season"

		Public Shared GradeCode As String = "Grade_Code"
		Public Shared Size As String = "Size"
		Public Shared PackType As String = "PackType"
		Public Shared Labelled As String = "Labelled"
	End Class


	''' <summary>
	''' The reporter may be Nothing, in which case ReportProgress does nothing.
	''' </summary>
	Public Sub Init(sysArgs As ISystemArguments, reporter As SupplyPlanImportHelper.OnProgressUpdate) Implements ISupplyPlanImporter.Init
		_sysArgs = sysArgs
		_reporter = reporter
	End Sub

	Public Function ProcessImport(ByRef plan As SupplyPlan) As IMethodResult Implements ISupplyPlanImporter.ProcessImport

		' Paired with CacheDrop in the Finally block so the object cache is released on failure as
		' well as success.
		_sysArgs.ObjectEvents.CacheStart()

		Try
			Dim viewData = GetviewData()
			' This check runs only after GetviewData has already queried the view.
			If ViewName.length = 0 Then Throw New Exception("No view has been specified, please check your application settings.")

			Using cn = _sysArgs.Db.CreateConnection
				cn.Open() 'this is a call to app database
				' Each step below throws on failure, so the Catch turns it into an UnknownError
				' result and Commit is never reached; the Using then disposes the connection with
				' the transaction uncommitted.
				_tran = cn.BeginTransaction
				Dim result = SaveSupplyPlan(plan, viewData)
				If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)

				result = ProcessData(plan, viewData)
				If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)

				_tran.Commit()
			End Using
		Catch ex As Exception
			Return New MethodResult(IMethodResult.MethodResultStatus.UnknownError, ex.Message)
		Finally
			_sysArgs.ObjectEvents.CacheDrop()
		End Try
		Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

	End Function

	Public Function SaveSupplyPlan(ByRef plan As SupplyPlan, viewData As DataTable) As IMethodResult
		' Dates come from the view rows, so the header reflects the import data rather than any
		' earlier values on the plan.
		Dim limits = GetStartEndDates(viewData)

		With plan
			ReportProgress("Saving supply plan")
			.SetDbTransaction(_tran)
			.StartDate = limits.Item1
			.EndDate = limits.Item2
			' An active plan has DeactivateCode called with its code and ID before it is saved.
			If .Active Then .DeactivateCode(.SupplyPlanCode, Convert.ToInt32(.ID))
			Dim result = .SaveRecord
			If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
		End With
		Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
	End Function

	''' <summary>
	''' Only rows with a positive Qty count, with Season as the year and Week as the ISO week; for
	''' weeks 10 and 14 of one season the range runs from the first day of week 10 to the seventh
	''' day of week 14. With no positive row, Min on the empty date sequence throws and the import
	''' returns an error.
	''' </summary>
	Public Function GetStartEndDates(dt As DataTable) As (DateTime, DateTime)
		'from dates
		ReportProgress("Calculating start and end dates")
		Dim startDate = dt.AsEnumerable().
							Where(Function(dr) RadExtensions.NzInt(dr, ViewFieldNames.Quantity) > 0).
							Select(Function(dr) ISODate.GetDateByIsoWeek(
													RadExtensions.NzInt(dr, ViewFieldNames.Season),
													RadExtensions.NzInt(dr, ViewFieldNames.ISOWeek),
													DynamicDateIsoWeekParameter.DayOfWeek.First)).Min

		'to dates
		Dim endDate = dt.AsEnumerable().
							Where(Function(dr) RadExtensions.NzInt(dr, ViewFieldNames.Quantity) > 0).
							Select(Function(dr) ISODate.GetDateByIsoWeek(
													RadExtensions.NzInt(dr, ViewFieldNames.Season),
													RadExtensions.NzInt(dr, ViewFieldNames.ISOWeek),
													DynamicDateIsoWeekParameter.DayOfWeek.Seventh)).Max

		Return (startDate, endDate)
	End Function

	Public Function ProcessData(plan As SupplyPlan, dt As DataTable) As IMethodResult
		ReportProgress("Creating supply plan lines")

		' Position counts rows handled so far and count the total rows; together they give the
		' progress percentage.
		Dim position = 1
		Dim count = dt.Rows.Count

		Dim baseLines As New SupplyPlanLine(_sysArgs, _tran)
		' All existing lines for the plan are removed inside the transaction before the new ones
		' are written.
		baseLines.DeleteRecordsBySupplyPlanId(plan.ID, False, True)

		For Each group In UniqueViewGroup(dt)
			Try
				ReportProgress("Creating supply plan lines", NormaliseInt(position, count))
				Dim row = group.AsEnumerable.First

				'-----------------------------------------------------------------------------------------------------------
				'Main line
				Dim line As New SupplyPlanLine(_sysArgs, _tran)

				Dim value As String
				'first we get programme code
				value = RadExtensions.NzStr(row, ViewFieldNames.Programme)
				' A group without a programme is skipped, and the total is reduced so the progress
				' figure still reaches its end.
				If value Is Nothing OrElse value.Length = 0 Then
					count -= 1
					Continue For
				End If

				'Resolving codes and other lookups into IDs required to save record
				line.ProgrammeId = LookupBusinessObjectByField(New Programme(_sysArgs, _tran), "ProgrammeDescription", value)
				line.VarietyId = LookupBusinessObjectByField(New Variety(_sysArgs, _tran), "VarietyCode", RadExtensions.NzStr(row, ViewFieldNames.VarietyCode))
				' Reads the Variety table cached by the lookup on the previous line, so these two
				' lines must stay in this order.
				line.ProduceId = GetProduceIdFromVarietyId(line.VarietyId)
				line.BrandId = LookupBusinessObjectByField(New DapperObjects.BusinessObjects.Brand(_sysArgs, _tran), "BrandCode", RadExtensions.NzStr(row, ViewFieldNames.BrandCode))
				line.GrowingMethodId = LookupBusinessObjectByField(New GrowingMethod(_sysArgs, _tran), "Code", RadExtensions.NzStr(row, ViewFieldNames.GrowingMethodCode))
				line.LabelledEnumId = LookupBusinessObjectByField(New LabelledEnum(_sysArgs, _tran), "LabelledEnumCode", RadExtensions.NzStr(row, ViewFieldNames.Labelled))
				line.PackTypeId = LookupBusinessObjectByField(New PackType(_sysArgs, _tran), "PackTypeCode", RadExtensions.NzStr(row, ViewFieldNames.PackType))
				line.GradeId = LookupBusinessObjectByField(New Grade(_sysArgs, _tran), "GradeCode", RadExtensions.NzStr(row, ViewFieldNames.GradeCode))
				line.ProductSizeId = LookupBusinessObjectByField(New ProductSize(_sysArgs, _tran), "ProductSizeCode", RadExtensions.NzStr(row, ViewFieldNames.Size))

				' Only the part before the first dash is used, matching the key UniqueViewGroup
				' groups on.
				Dim arrivalPortCode = GetCodeFromArrivalPort(RadExtensions.NzStr(row, ViewFieldNames.ArrivalPort))
				line.PortId = LookupBusinessObjectByField(New Port(_sysArgs, _tran), "PortCode", arrivalPortCode)

				line.SupplyPlanId = plan.ID

				'Saving main business object
				Dim result = line.SaveRecord
				If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)
				result = Nothing
				' The saved line's ID becomes the parent of every week detail below.
				Dim parentID = Convert.ToInt32(line.ID)

				'-----------------------------------------------------------------------------------------------------------
				'Making detail lines
				'now we bundle the rows into groups by ISO week and year to make the ISO week lines
				For Each gr In group.AsEnumerable().GroupBy(Function(r) New With {Key .Week = RadExtensions.NzInt(r, ViewFieldNames.ISOWeek), Key .Year = RadExtensions.NzInt(r, ViewFieldNames.Season)})
					Dim dr = gr.AsEnumerable.First

					Dim detailLine = New SupplyPlanLineIso(_sysArgs, _tran)
					With detailLine
						.SupplyPlanLineId = parentID

						.IsoWeek = RadExtensions.NzInt(dr, ViewFieldNames.ISOWeek)
						.Year = RadExtensions.NzInt(dr, ViewFieldNames.Season)
						.Total = gr.AsEnumerable.Sum(Function(r) RadExtensions.NzInt(r, ViewFieldNames.Quantity))

						' Weeks that total zero or less are not saved but still advance the
						' progress position.
						If .Total > 0 Then
							result = .SaveRecord
							If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)
							result = Nothing
						End If
					End With

					position += gr.Count
				Next

				line = Nothing

			Catch ex As Exception
				Return New MethodResult(IMethodResult.MethodResultStatus.UnknownError, ex.Message)
			End Try
		Next

		Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
	End Function


	''' <summary>
	''' Returns the primary key of the first cached row whose field equals the value; no match gives
	''' 0, which throws unless ignoreError is set.
	''' </summary>
	Private Function LookupBusinessObjectByField(businessObject As BaseBusinessClass, fieldName As String, fieldValue As Object, Optional ignoreError As Boolean = False) As Integer

		businessObject.SetDbTransaction(_tran)

		If _cache Is Nothing Then _cache = New Dictionary(Of String, DataTable)

		If _cache.ContainsKey(businessObject.ClassNameAsWords) = False Then _cache.Add(businessObject.ClassNameAsWords, CType(businessObject.FetchListWithProperties(businessObject.CreateInstanceOfFilterArguments, businessObject.GetFieldNames), DataTable))


		' String values are trimmed so padded view data still matches stored codes.
		Dim v = If(fieldValue.GetType = GetType(String), fieldValue.trim, fieldValue)

		Dim id = _cache(businessObject.ClassNameAsWords).AsEnumerable.
			Where(Function(dr) dr(fieldName) = v).
			Select(Function(dr) RadExtensions.NzInt(dr, businessObject.PrimaryKeyFieldName)).
			FirstOrDefault

		If Not ignoreError AndAlso id <= 0 Then
			Throw New Exception($"Unable to open {businessObject.ClassNameAsWords} with {fieldName} = {fieldValue}, please check that this record exists.")
		End If

		Return id
	End Function

	''' <summary>
	''' Same lookup for Dapper objects, whose model lists are first turned into a DataTable so both
	''' overloads share one cache shape.
	''' </summary>
	Private Function LookupBusinessObjectByField(businessObject As IDapperBusinessObject, fieldName As String, fieldValue As Object, Optional ignoreError As Boolean = False) As Integer

		If _cache Is Nothing Then _cache = New Dictionary(Of String, DataTable)

		If _cache.ContainsKey(businessObject.ClassNameToText) = False Then
			Dim filter As IDapperFilterArguments = businessObject.CreateFilterArguments
			' Dapper gives models, not rows: each model's properties become the columns of its row.
			Dim models = businessObject.FetchListWithProperties(filter).ToList()
			' With no models the table has neither columns nor rows, so every lookup on it finds
			' nothing and throws unless ignoreError is set.
			Dim properties = If(models.Count > 0, models(0).GetType().GetProperties(), New Reflection.PropertyInfo() {})
			Dim table As New DataTable
			For Each p In properties : table.Columns.Add(p.Name, GetType(Object)) : Next
			For Each m In models : table.Rows.Add(properties.Select(Function(p) p.GetValue(m)).ToArray()) : Next
			_cache.Add(businessObject.ClassNameToText, table)
		End If


		Dim v = If(fieldValue.GetType = GetType(String), fieldValue.trim, fieldValue)

		Dim id = _cache(businessObject.ClassNameToText).AsEnumerable.
			Where(Function(dr) dr(fieldName) = v).
			Select(Function(dr) RadExtensions.NzInt(dr, businessObject.PrimaryKeyFieldName)).
			FirstOrDefault

		If Not ignoreError AndAlso id <= 0 Then
			Throw New Exception($"Unable to open {businessObject.ClassNameToText} with {fieldName} = {fieldValue}, please check that this record exists.")
		End If

		Return id
	End Function

	''' <summary>
	''' Returns 0 when no cached variety row has this ID.
	''' </summary>
	Private Function GetProduceIdFromVarietyId(varietyId As Integer) As Integer
		Dim produceId = (From dr In _cache("Variety")
						 Where RadExtensions.NzInt(dr, "VarietyId") = varietyId
						 Select RadExtensions.NzInt(dr, "ProduceId")).
						 FirstOrDefault
		Return produceId
	End Function

	''' <summary>
	''' The new code is the current record count, and the cached Programme table is dropped so the
	''' next lookup reloads it with the new row.
	''' </summary>
	Public Function CreateProgramme(desc As String) As Integer

		Dim item As New Programme(_sysArgs, _tran)
		item.ProgrammeCode = item.RecordCount
		item.ProgrammeDescription = desc
		Dim result = item.SaveRecord
		If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)
		result = Nothing
		If _cache.ContainsKey("Programme") Then _cache.Remove("Programme")

		Return CInt(item.ID)
	End Function


	''' <summary>
	''' Uses the configured connection string when it is non-empty, otherwise a new connection to
	''' the application database; the connection is closed in Finally whatever happens.
	''' </summary>
	Public Function GetviewData() As DataTable
		Dim _cn As Common.DbConnection = Nothing
		Try
			If ConnectionString.length <> 0 Then
				_cn = New SqlClient.SqlConnection(ConnectionString)
				_cn.Open()
			Else
				_cn = _sysArgs.Db.CreateConnection
				_cn.Open()
			End If

			Dim cmd As Common.DbCommand = _cn.CreateCommand
			cmd.CommandText = "select count(*) from sys.all_views where name = @viewName"
			cmd.Parameters.Add(New SqlClient.SqlParameter("@viewName", ViewName))
			' Confirms the view exists before selecting from it, so a missing view gives a
			' readable message.
			If Not cmd.ExecuteScalar > 0 Then Throw New Exception($"The view, {ViewName} does not exist in the specified database.")

			Dim dt As New DataTable
			Dim cmd2 As Common.DbCommand = _cn.CreateCommand
			' Closing brackets in the name are doubled so the name stays inside one bracketed
			' identifier, e.g. a]b becomes [a]]b].
			cmd2.CommandText = $"SELECT * FROM [{CStr(ViewName).Replace("]", "]]")}]"
			Using da As New SqlClient.SqlDataAdapter(CType(cmd2, SqlClient.SqlCommand))
				da.Fill(dt)
			End Using

			Return dt

		Catch ex As Exception
			Throw ex
		Finally
			If _cn IsNot Nothing Then _cn.Close()
		End Try
	End Function

	''' <summary>
	''' Returns the trimmed text before the first dash, e.g. "ABC - North" gives "ABC"; text without
	''' a dash is returned whole, trimmed.
	''' </summary>
	Public Function GetCodeFromArrivalPort(arrivalPort) As String
		Return CType(arrivalPort.Split("-"), String()).First.Trim
	End Function

	Private Sub ReportProgress(message As String, Optional percent As UInt32 = 0)
		_reporter?.Invoke(message, percent)
	End Sub

	''' <summary>
	''' Percentage of num against max, e.g. 30 of 120 gives 25; the call site converts the result to
	''' UInt32.
	''' </summary>
	Private Function NormaliseInt(num As Integer, max As Integer)
		Return num / max * 100
	End Function

	''' <summary>
	''' Groups rows by every trimmed descriptive code, the port reduced to its code, so rows that
	''' differ only in week, season or quantity fall into one group.
	''' </summary>
	Public Iterator Function UniqueViewGroup(dt As DataTable) As IEnumerable(Of DataTable)
		Dim lastGroup As DataTable
		For Each group In dt.AsEnumerable.GroupBy(Function(dr) New With {Key .Programme = RadExtensions.NzStr(dr, ViewFieldNames.Programme).Trim,
																Key .VarietyCode = RadExtensions.NzStr(dr, ViewFieldNames.VarietyCode).Trim,
																Key .BrandCode = RadExtensions.NzStr(dr, ViewFieldNames.BrandCode).Trim,
																Key .GrowingMethodCode = RadExtensions.NzStr(dr, ViewFieldNames.GrowingMethodCode).Trim,
																Key .ArrivalPort = GetCodeFromArrivalPort(RadExtensions.NzStr(dr, ViewFieldNames.ArrivalPort)),
																Key .GradeCode = RadExtensions.NzStr(dr, ViewFieldNames.GradeCode).Trim,
																Key .Size = RadExtensions.NzStr(dr, ViewFieldNames.Size).Trim,
																Key .PackType = RadExtensions.NzStr(dr, ViewFieldNames.PackType).Trim,
																Key .Labelled = RadExtensions.NzStr(dr, ViewFieldNames.Labelled).Trim})

			' Each group is copied into its own DataTable, so ProcessData works on a detached set
			' of rows.
			lastGroup = group.CopyToDataTable
			Yield lastGroup
		Next

	End Function

End Class
