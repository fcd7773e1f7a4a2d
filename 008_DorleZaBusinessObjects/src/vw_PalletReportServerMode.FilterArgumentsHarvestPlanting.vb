' Adds typed filter properties to the nested FilterArguments class of vw_PalletReportServerMode,
' one or more per column of the table named by TABLE_NAME. Every setter hands SetFilter, inherited
' from BaseFilterArguments, a column name string, a System.Data DbType, the value and a comparison
' operator string that defaults to "=". Readable properties fetch the stored value back through
' GetFilterValue with a default that depends on the type. The plural Ids properties are write-only
' and pass a List(Of Integer) plus two extra name strings. Date columns also get a RangeSet method
' that sends a from/to pair to SetDateRange instead of a single comparison.
#Region " Imports "

Imports Torvovia.Core


#End Region

Partial Public Class vw_PalletReportServerMode

#Region " Sub-Classes "

	Partial Public Class FilterArguments
		Inherits BaseFilterArguments

        ''' <summary>
        ''' Write-only, with no getter, so a list filter cannot be read back through this property.
        ''' The Optional arithOperator belongs to the property's parameter list, so a caller writes
        ''' filter.SubVarietyGroupIds("&lt;&gt;") = ids to change it; leaving out the parentheses
        ''' keeps "=".
        ''' </summary>
        Public WriteOnly Property SubVarietyGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The column argument is the singular "SubVarietyGroupId", while both trailing
                ' name arguments are the plural "SubVarietyGroupIds". No single-value property in
                ' this file targets that column, so this list setter is the only member here that
                ' filters on it.
                SetFilter(TABLE_NAME, "SubVarietyGroupId", DbType.Int32, value, arithOperator, "SubVarietyGroupIds", "SubVarietyGroupIds")
            End Set
        End Property

        ''' <summary>
        ''' Each scalar property pairs a getter and a setter on the same column string. The setter
        ''' records the value together with the operator given in the parentheses. The getter looks
        ''' the value up by TABLE_NAME and column alone, so an operator passed on a read plays no
        ''' part in what comes back.
        ''' </summary>
        Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The third argument, an empty string, is the default given to GetFilterValue, so
                ' a filter set explicitly to "" reads back the same as that default.
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
            End Get
            Set(ByVal value As String)
                ' DbType.AnsiString marks the value as a non-Unicode string for the database
                ' parameter. The same choice is made for every String-typed filter in this file.
                SetFilter(TABLE_NAME, "SubVarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SubVarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The group code and description are filtered by their own column strings, separate from
        ''' the "SubVarietyGroupId" column that the Ids list above writes.
        ''' </summary>
        Public Property SubVarietyGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyGroupCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SubVarietyGroupCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyGroupDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SubVarietyGroupDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The getter's default is Date.MinValue, so a filter stored as Date.MinValue and the
        ''' default read back identically.
        ''' </summary>
        Public Property HarvestEventDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "HarvestEventDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' With the default "=" operator, this records an equality test on
                ' HarvestEventDate. For a span of dates, HarvestEventDateRangeSet below takes a
                ' from/to pair instead of one value and operator.
                SetFilter(TABLE_NAME, "HarvestEventDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sends both bounds to SetDateRange for the HarvestEventDate column, without going through
        ''' SetFilter or any operator string. How the bounds are compared is left to SetDateRange,
        ''' as is what happens if the HarvestEventDate property was also set.
        ''' </summary>
        Public Sub HarvestEventDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "HarvestEventDate", fromDate, toDate)
        End Sub

        Public Property PickDateStart(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "PickDateStart", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "PickDateStart", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Uses the same "PickDateStart" column string as the property above, so the single-value
        ''' setter and this range method address one column.
        ''' </summary>
        Public Sub PickDateStartRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "PickDateStart", fromDate, toDate)
        End Sub

        Public Property PickDateEnd(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "PickDateEnd", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "PickDateEnd", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for "PickDateEnd". It is separate from the PickDateStart range, so filtering
        ''' on both columns takes two calls.
        ''' </summary>
        Public Sub PickDateEndRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "PickDateEnd", fromDate, toDate)
        End Sub

		''' <summary>
		''' Traced example: filter.HarvestEventCode("&gt;=") = 5 calls SetFilter(TABLE_NAME,
		''' "HarvestEventCode", DbType.Int32, 5, "&gt;="). Reading filter.HarvestEventCode
		''' afterwards asks GetFilterValue for the same column, with 0 as the default.
		''' </summary>
		Public Property HarvestEventCode(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "HarvestEventCode", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "HarvestEventCode", DbType.Int32, value, arithOperator)
			End Set
		End Property

        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "ReceiptedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range counterpart of ReceiptedDate, taking the same SetDateRange route as the other
        ''' RangeSet methods in this class.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' ExternalLoadNumber is typed String, not Integer, so its value goes out as
        ''' DbType.AnsiString text rather than Int32.
        ''' </summary>
        Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ExternalLoadNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ExternalLoadNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExternalLoadRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ExternalLoadRef", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ExternalLoadRef", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackjobMarketCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackjobMarketCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackjobMarketCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackjobMarketDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackjobMarketDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackjobMarketDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The single-value PayrollSeasonId property and the PayrollSeasonIds list below both write
        ''' to the column "PayrollSeasonId". Renaming that column means changing both calls, and
        ''' this getter reads only that column key.
        ''' </summary>
        Public Property PayrollSeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PayrollSeasonId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PayrollSeasonId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PayrollSeasonIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The scalar setter above calls SetFilter with five arguments. This one adds the
                ' two "PayrollSeasonIds" strings after the list and operator, the same
                ' seven-argument shape used by every Ids property in the file.
                SetFilter(TABLE_NAME, "PayrollSeasonId", DbType.Int32, value, arithOperator, "PayrollSeasonIds", "PayrollSeasonIds")
            End Set
        End Property

        Public Property PayrollSeasonCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PayrollSeasonCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PayrollSeasonCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PickerGroupId and the PickerGroupIds list share the "PickerGroupId" column, following
        ''' the same pairing as PayrollSeasonId.
        ''' </summary>
        Public Property PickerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickerGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PickerGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PickerGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PickerGroupId", DbType.Int32, value, arithOperator, "PickerGroupIds", "PickerGroupIds")
            End Set
        End Property

        Public Property PickerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickerGroupCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PickerGroupCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickerGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickerGroupDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PickerGroupDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Grader filters exist only as code and description strings; this file has no Id or Ids
        ''' property for a grader column.
        ''' </summary>
        Public Property GraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GraderCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GraderCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GraderDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GraderDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AreaPlanted is the only Decimal filter in this file. It is sent as DbType.Decimal and
        ''' reads back Decimal.Zero by default, so an area filter set to 0 cannot be told apart from
        ''' the default on read.
        ''' </summary>
        Public Property AreaPlanted(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "AreaPlanted", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "AreaPlanted", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PackMmCount(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The property is named PackMmCount, but the column string is "PackMMCount".
                ' Getter and setter spell it the same way, so they stay paired, and a rename must
                ' change both strings together.
                Return GetFilterValue(Of String)(TABLE_NAME, "PackMMCount", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackMMCount", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' MmCount is a String filter like PackMmCount, so it goes out as AnsiString; its column
        ''' string is spelled "MMCount".
        ''' </summary>
        Public Property MmCount(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "MMCount", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "MMCount", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantingGrowingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingGrowingMethodId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PlantingGrowingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Writes the "PlantingGrowingMethodId" column that the single-value property above reads,
        ''' with "PlantingGrowingMethodIds" passed as both trailing name arguments.
        ''' </summary>
        Public WriteOnly Property PlantingGrowingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PlantingGrowingMethodId", DbType.Int32, value, arithOperator, "PlantingGrowingMethodIds", "PlantingGrowingMethodIds")
            End Set
        End Property

        Public Property PlantingGrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PlantingGrowingMethodCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PlantingGrowingMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantingGrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PlantingGrowingMethodDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PlantingGrowingMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SeasonId is the Int32 key, read back with 0 as its default. SeasonCode and AlratraSeason
        ''' below are separate AnsiString columns with their own entries.
        ''' </summary>
        Public Property SeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SeasonId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SeasonId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form on the "SeasonId" column. Like the other Ids properties it has no getter, so
        ''' what it stored cannot be read through this class.
        ''' </summary>
        Public WriteOnly Property SeasonIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "SeasonId", DbType.Int32, value, arithOperator, "SeasonIds", "SeasonIds")
            End Set
        End Property

        Public Property SeasonCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SeasonCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SeasonCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AlratraSeason is a separate string key from SeasonCode and SeasonId.
        ''' </summary>
        Public Property AlratraSeason(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AlratraSeason", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "AlratraSeason", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackrunChargeTypeId has an Int32 scalar and list pair plus a description column, but
        ''' this file gives it no code column.
        ''' </summary>
        Public Property PackrunChargeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunChargeTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunChargeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunChargeTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunChargeTypeId", DbType.Int32, value, arithOperator, "PackrunChargeTypeIds", "PackrunChargeTypeIds")
            End Set
        End Property

        Public Property PackrunChargeTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunChargeTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackrunChargeTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The column string here is "PackrunTypeID" with a capital D, unlike the "Id"
                ' endings elsewhere. The getter, the setter and the PackrunTypeIds list all use
                ' that exact spelling, so any change has to touch all three.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunTypeID", DbType.Int32, value, arithOperator, "PackrunTypeIds", "PackrunTypeIds")
            End Set
        End Property

        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackrunTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The allocated packrun is filterable only by Id: this scalar and the list below both
        ''' write "AllocatedPackrunId", with no code or description column in this file.
        ''' </summary>
        Public Property AllocatedPackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AllocatedPackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "AllocatedPackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property AllocatedPackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "AllocatedPackrunId", DbType.Int32, value, arithOperator, "AllocatedPackrunIds", "AllocatedPackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' DespatchId filters by the Int32 key. DespatchRef, DespatchCustomerCode and
        ''' DespatchCustomer below are independent AnsiString columns, so setting both an Id and a
        ''' Ref records two separate column filters.
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for "DespatchId", with "DespatchIds" as both trailing name arguments, matching
        ''' the naming used by every other Ids property.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchRef", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DespatchCustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchCustomerCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchCustomerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DespatchCustomer(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchCustomer", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchCustomer", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Reads back Date.MinValue by default, like the other date filters.
        ''' EstimatedArrivalDateRangeSet below gives the from/to alternative.
        ''' </summary>
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "EstimatedArrivalDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range setter for "EstimatedArrivalDate". DespatchDate, the last date property in the
        ''' class, has no RangeSet method in this file.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The getter reads back a DespatchDate filter, with Date.MinValue passed as the fallback.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DespatchDate", Date.MinValue)
            End Get
            Set(value As DateTime)
                ' The setter parameter is declared As DateTime while the property is As Date. In
                ' Visual Basic both keywords name System.DateTime, so the value reaches SetFilter
                ' with the same type as the getter returns.
                SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

End Class
