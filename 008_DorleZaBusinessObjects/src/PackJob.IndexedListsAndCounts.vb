' Partial class for a pack job record. It defines the in-memory row schema with its defaults, and
' loads a record from a dictionary, working out whether it is new or deleted. It also runs two SQL
' lookups through the Db held in mSysArgs, inside mDbTransaction. Most members are thin wrappers:
' each builds one FilterArguments with a lower bound on DeletedDate and an equality on one
' foreign-key column. It then hands that to the shared PackJobs, ListAsDataTable, ListAsPackJobs,
' FetchListForComboControl or RecordCount routine. mSysArgs, mDbTransaction and mDataRow are
' shared by all of these, so the instance must be built with system arguments before any query
' runs.
Partial Public Class PackJob
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Returns the PackrunStatusID of the packrun that owns this pack job, by joining PackJob to
    ''' Packrun on PackrunID and matching PackjobId to Me.ID. The ID must already point at a saved
    ''' row for the join to find anything. -1 is passed to ExecuteScalar next to the command, the
    ''' same -1 used as the "none" default for ID columns in mDataTableInit.
    ''' </summary>
    Private Function GetPackrunStatus() As Int32
        Dim lCommand As System.Data.Common.DbCommand
        Dim lDb As Microsoft.Practices.EnterpriseLibrary.Data.Database
        Dim lSql As String

        lSql = "SELECT Packrun.PackrunStatusID " & _
               "FROM PackJob " & _
               "INNER JOIN Packrun ON PackJob.PackrunID = Packrun.PackrunId " & _
               "WHERE PackjobId = @PackjobId"

        ' DirectCast needs mSysArgs to be exactly a Torvovia.Core.SystemArguments (or derived).
        ' Any other ISystemArguments implementation, or Nothing, fails here before the Try is
        ' entered.
        lDb = DirectCast(Me.mSysArgs, Torvovia.Core.SystemArguments).Db
        Try
            lCommand = lDb.GetSqlStringCommand(lSql)
            ' The parameter name carries no prefix, and it is bound to the @PackjobId placeholder
            ' in lSql. Renaming either side alone would leave the query with an unbound parameter.
            lDb.AddInParameter(lCommand, "PackjobId", DbType.Int32, Me.ID)

            ' Runs on mDbTransaction rather than a fresh connection, so the lookup takes part in
            ' whatever transaction this object was constructed with.
            GetPackrunStatus = Torvovia.Core.Data.ExecuteScalar(Of Int32)(Me.mSysArgs, Me.mDbTransaction, lCommand, -1)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Builds the empty schema that mDataRow rows are created from. ID columns default to -1 as a
    ''' "none" value, except the key, which starts at 0. Counts and decimals default to 0, flags to
    ''' False, text to "", and most dates to the EmptyDateValue sentinel. The column names mirror
    ''' the list in GetOpenRecordSelect, with two differences: ICANumber is selected but has no
    ''' column here, and the DISPLAY_FIELDNAME column is not selected.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim lrCol As DataColumn

        Me.mDataTable = New DataTable

        With Me.mDataTable
            ' The key starts at 0, and the RecordData setter treats PackJobID = 0 as the mark of a
            ' record that has not been saved yet.
            lrCol = New DataColumn("PackJobID", GetType(Int32))
            lrCol.DefaultValue = 0
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PackrunID", GetType(Int32))
            ' -1 rather than 0 so a fresh row holds a value no real foreign key is compared
            ' against, such as the OrderLineId = -1 case that GetProposedInventoryDatasource
            ' labels 'Pack To Stock'.
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("ProductID", GetType(Int32))
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("OrderLineID", GetType(Int32))
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PackedOnDate", GetType(DateTime))
            ' Dates use the EmptyDateValue sentinel instead of DBNull, so code can compare them
            ' directly without null checks.
            lrCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(lrCol)

            lrCol = New DataColumn("BestBeforeDate", GetType(DateTime))
            lrCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(lrCol)

            lrCol = New DataColumn("TargetCrates", GetType(Int32))
            lrCol.DefaultValue = 0
            .Columns.Add(lrCol)

            lrCol = New DataColumn("DeletedDate", GetType(Date))
            ' The RecordData setter compares DeletedDate with this sentinel to decide
            ' RecordIsDeleted, so a new row starts out not deleted.
            lrCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(lrCol)

            ' No default is set here, so a new row leaves CreatedDateTime as DBNull until data is
            ' copied in.
            lrCol = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(lrCol)

            ' Concurrency stamp held as a byte array; a new row has none until a stored record's
            ' values are loaded.
            lrCol = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            lrCol.DefaultValue = Nothing
            .Columns.Add(lrCol)

            lrCol = New DataColumn("SortOrder", GetType(Int32))
            lrCol.DefaultValue = 0
            .Columns.Add(lrCol)

            lrCol = New DataColumn("LabelTypeID", GetType(Int32))
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("CustomLabelText", GetType(String))
            lrCol.DefaultValue = ""
            .Columns.Add(lrCol)

            lrCol = New DataColumn("ShowBrand", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("ShowSize", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("ShowGrower", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("ShowGrade", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("ShowPackType", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("ShowColour", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("EarlyColoured", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("ExportShowWeightOnCountLabel", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("Reprint", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("DisplayUntilDate", GetType(Date))
            lrCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(lrCol)

            lrCol = New DataColumn("GraderId", GetType(Int32))
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("HarvestDate", GetType(DateTime))
            lrCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(lrCol)

            ' Extra text column named by the DISPLAY_FIELDNAME constant. It is not part of the
            ' SELECT list and defaults to an empty string.
            lrCol = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            lrCol.DefaultValue = ""
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PalletiseModeId", GetType(Int32))
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PalletId", GetType(Int32))
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PalletTypeId", GetType(Int32))
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("RequiredPallets", GetType(Int32))
            lrCol.DefaultValue = 0
            .Columns.Add(lrCol)

            lrCol = New DataColumn("ContinuousPacking", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("CustomerGroupId", GetType(Int32))
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("Paused", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PackjobColour", GetType(Int32))
            lrCol.DefaultValue = 0
            .Columns.Add(lrCol)

            lrCol = New DataColumn("UnitsPerPallet", GetType(Int32))
            lrCol.DefaultValue = 0
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PalletIndicatorId", GetType(Int32))
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PrintPalletCards", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PrintPackLabels", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PalletCardFormatId", GetType(Int32))
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("MarketId", GetType(Int32))
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PrintInnerLabels", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("InnerLabelQuantity", GetType(Int32))
            lrCol.DefaultValue = 0
            .Columns.Add(lrCol)

            lrCol = New DataColumn("SecondaryLabelTypeId", GetType(Int32))
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PalletisationPalletId", GetType(Int32))
            lrCol.DefaultValue = -1
            .Columns.Add(lrCol)

            lrCol = New DataColumn("ProposedInventoryGenerated", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            ' DistancePerBin and Weight are the only Decimal columns; every other numeric column
            ' is Int32.
            lrCol = New DataColumn("DistancePerBin", GetType(Decimal))
            lrCol.DefaultValue = 0
            .Columns.Add(lrCol)

            lrCol = New DataColumn("Weight", GetType(Decimal))
            lrCol.DefaultValue = 0
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PromptForPackQuantity", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)

            lrCol = New DataColumn("PromptForPalletType", GetType(Boolean))
            lrCol.DefaultValue = False
            .Columns.Add(lrCol)
        End With
    End Sub

    ''' <summary>
    ''' Each of these wrappers builds a new FilterArguments, so no filter state is kept between
    ''' calls. The DeletedDate("&gt;=") bound keeps rows whose DeletedDate is on or after the date
    ''' given. The second entry adds an exact match on PalletiseModeId, and ListAsDataTable returns
    ''' the matches as a DataTable.
    ''' </summary>
    Public Function ListAsDataTableByPalletiseModeId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletiseModeId("=") = value

        ListAsDataTableByPalletiseModeId = ListAsDataTable(lFilterArguments)
    End Function
    ''' <summary>
    ''' Same two filters as ListAsDataTableByPalletiseModeId, but the shared ListAsPackJobs returns
    ''' a List(Of PackJob) instead of a DataTable.
    ''' </summary>
    Public Function ListAsPackJobsByPalletiseModeId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletiseModeId("=") = value

        ListAsPackJobsByPalletiseModeId = ListAsPackJobs(lFilterArguments)
    End Function
    ''' <summary>
    ''' Same filters again, handed to FetchListForComboControl, which returns a DataTable rather
    ''' than business objects.
    ''' </summary>
    Public Function FetchListForComboControlByPalletiseModeId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletiseModeId("=") = value

        FetchListForComboControlByPalletiseModeId = FetchListForComboControl(lFilterArguments)
    End Function
    ''' <summary>
    ''' The PackJobs forms return IQueryable(Of PackJob), so callers can compose further query
    ''' operators on the result. The filter pair is DeletedDate on or after the given date and
    ''' PalletId equal to value.
    ''' </summary>
    Public Function PackJobsByPalletId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletId("=") = value

        PackJobsByPalletId = PackJobs(lFilterArguments)
    End Function
    ''' <summary>
    ''' PalletId filter in DataTable form. A value of -1 matches pack jobs still holding the
    ''' column's default.
    ''' </summary>
    Public Function ListAsDataTableByPalletId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletId("=") = value

        ListAsDataTableByPalletId = ListAsDataTable(lFilterArguments)
    End Function
    ''' <summary>
    ''' PalletId filter returning a list of PackJob objects.
    ''' </summary>
    Public Function ListAsPackJobsByPalletId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletId("=") = value

        ListAsPackJobsByPalletId = ListAsPackJobs(lFilterArguments)
    End Function
    ''' <summary>
    ''' PalletId filter for combo-control lists.
    ''' </summary>
    Public Function FetchListForComboControlByPalletId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletId("=") = value

        FetchListForComboControlByPalletId = FetchListForComboControl(lFilterArguments)
    End Function
    ''' <summary>
    ''' Same four-form pattern keyed on PalletTypeId. The deletedDate argument works exactly as in
    ''' the PalletiseModeId wrappers.
    ''' </summary>
    Public Function PackJobsByPalletTypeId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletTypeId("=") = value

        PackJobsByPalletTypeId = PackJobs(lFilterArguments)
    End Function
    Public Function ListAsDataTableByPalletTypeId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletTypeId("=") = value

        ListAsDataTableByPalletTypeId = ListAsDataTable(lFilterArguments)
    End Function
    Public Function ListAsPackJobsByPalletTypeId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletTypeId("=") = value

        ListAsPackJobsByPalletTypeId = ListAsPackJobs(lFilterArguments)
    End Function
    ''' <summary>
    ''' PalletTypeId filter for combo-control lists.
    ''' </summary>
    Public Function FetchListForComboControlByPalletTypeId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletTypeId("=") = value

        FetchListForComboControlByPalletTypeId = FetchListForComboControl(lFilterArguments)
    End Function
    ''' <summary>
    ''' Four forms keyed on CustomerGroupId, built the same way.
    ''' </summary>
    Public Function PackJobsByCustomerGroupId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.CustomerGroupId("=") = value

        PackJobsByCustomerGroupId = PackJobs(lFilterArguments)
    End Function
    Public Function ListAsDataTableByCustomerGroupId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.CustomerGroupId("=") = value

        ListAsDataTableByCustomerGroupId = ListAsDataTable(lFilterArguments)
    End Function
    Public Function ListAsPackJobsByCustomerGroupId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.CustomerGroupId("=") = value

        ListAsPackJobsByCustomerGroupId = ListAsPackJobs(lFilterArguments)
    End Function
    ''' <summary>
    ''' CustomerGroupId filter for combo-control lists.
    ''' </summary>
    Public Function FetchListForComboControlByCustomerGroupId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.CustomerGroupId("=") = value

        FetchListForComboControlByCustomerGroupId = FetchListForComboControl(lFilterArguments)
    End Function
    ''' <summary>
    ''' Four forms keyed on PalletIndicatorId. Each call combines only the deleted-date bound and
    ''' this one equality; no other column is filtered.
    ''' </summary>
    Public Function PackJobsByPalletIndicatorId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletIndicatorId("=") = value

        PackJobsByPalletIndicatorId = PackJobs(lFilterArguments)
    End Function
    Public Function ListAsDataTableByPalletIndicatorId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletIndicatorId("=") = value

        ListAsDataTableByPalletIndicatorId = ListAsDataTable(lFilterArguments)
    End Function
    Public Function ListAsPackJobsByPalletIndicatorId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletIndicatorId("=") = value

        ListAsPackJobsByPalletIndicatorId = ListAsPackJobs(lFilterArguments)
    End Function
    ''' <summary>
    ''' PalletIndicatorId filter for combo-control lists.
    ''' </summary>
    Public Function FetchListForComboControlByPalletIndicatorId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletIndicatorId("=") = value

        FetchListForComboControlByPalletIndicatorId = FetchListForComboControl(lFilterArguments)
    End Function
    ''' <summary>
    ''' Four forms keyed on PalletCardFormatId.
    ''' </summary>
    Public Function PackJobsByPalletCardFormatId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletCardFormatId("=") = value

        PackJobsByPalletCardFormatId = PackJobs(lFilterArguments)
    End Function
    Public Function ListAsDataTableByPalletCardFormatId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletCardFormatId("=") = value

        ListAsDataTableByPalletCardFormatId = ListAsDataTable(lFilterArguments)
    End Function
    Public Function ListAsPackJobsByPalletCardFormatId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletCardFormatId("=") = value

        ListAsPackJobsByPalletCardFormatId = ListAsPackJobs(lFilterArguments)
    End Function
    ''' <summary>
    ''' PalletCardFormatId filter for combo-control lists.
    ''' </summary>
    Public Function FetchListForComboControlByPalletCardFormatId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletCardFormatId("=") = value

        FetchListForComboControlByPalletCardFormatId = FetchListForComboControl(lFilterArguments)
    End Function
    ''' <summary>
    ''' Four forms keyed on MarketId.
    ''' </summary>
    Public Function PackJobsByMarketId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.MarketId("=") = value

        PackJobsByMarketId = PackJobs(lFilterArguments)
    End Function
    Public Function ListAsDataTableByMarketId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.MarketId("=") = value

        ListAsDataTableByMarketId = ListAsDataTable(lFilterArguments)
    End Function
    Public Function ListAsPackJobsByMarketId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.MarketId("=") = value

        ListAsPackJobsByMarketId = ListAsPackJobs(lFilterArguments)
    End Function
    ''' <summary>
    ''' MarketId filter for combo-control lists.
    ''' </summary>
    Public Function FetchListForComboControlByMarketId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.MarketId("=") = value

        FetchListForComboControlByMarketId = FetchListForComboControl(lFilterArguments)
    End Function
    ''' <summary>
    ''' Four forms keyed on SecondaryLabelTypeId, which is a separate column from LabelTypeID.
    ''' </summary>
    Public Function PackJobsBySecondaryLabelTypeId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.SecondaryLabelTypeId("=") = value

        PackJobsBySecondaryLabelTypeId = PackJobs(lFilterArguments)
    End Function
    Public Function ListAsDataTableBySecondaryLabelTypeId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.SecondaryLabelTypeId("=") = value

        ListAsDataTableBySecondaryLabelTypeId = ListAsDataTable(lFilterArguments)
    End Function
    Public Function ListAsPackJobsBySecondaryLabelTypeId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.SecondaryLabelTypeId("=") = value

        ListAsPackJobsBySecondaryLabelTypeId = ListAsPackJobs(lFilterArguments)
    End Function
    ''' <summary>
    ''' SecondaryLabelTypeId filter for combo-control lists.
    ''' </summary>
    Public Function FetchListForComboControlBySecondaryLabelTypeId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.SecondaryLabelTypeId("=") = value

        FetchListForComboControlBySecondaryLabelTypeId = FetchListForComboControl(lFilterArguments)
    End Function
    ''' <summary>
    ''' Four forms keyed on PalletisationPalletId. This is a separate column from PalletId, so the
    ''' two sets of wrappers can return different rows for the same number.
    ''' </summary>
    Public Function PackJobsByPalletisationPalletId(ByVal value As Int32, ByVal deletedDate As Date) As IQueryable(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletisationPalletId("=") = value

        PackJobsByPalletisationPalletId = PackJobs(lFilterArguments)
    End Function
    Public Function ListAsDataTableByPalletisationPalletId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletisationPalletId("=") = value

        ListAsDataTableByPalletisationPalletId = ListAsDataTable(lFilterArguments)
    End Function
    Public Function ListAsPackJobsByPalletisationPalletId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of PackJob)
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletisationPalletId("=") = value

        ListAsPackJobsByPalletisationPalletId = ListAsPackJobs(lFilterArguments)
    End Function
    ''' <summary>
    ''' PalletisationPalletId filter for combo-control lists.
    ''' </summary>
    Public Function FetchListForComboControlByPalletisationPalletId(ByVal value As Int32, ByVal deletedDate As Date) As System.Data.DataTable
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletisationPalletId("=") = value

        FetchListForComboControlByPalletisationPalletId = FetchListForComboControl(lFilterArguments)
    End Function
    ''' <summary>
    ''' The RecordCount wrappers return how many pack jobs match, rather than the rows themselves.
    ''' They cover every foreign key, including PackrunId, ProductId, OrderLineId, LabelTypeId and
    ''' GraderId, which have no list wrappers here. A result of 0 means no pack job within the
    ''' deleted-date bound refers to the given id.
    ''' </summary>
    Public Function RecordCountByPackrunId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PackrunId("=") = value

        RecordCountByPackrunId = RecordCount(lFilterArguments)
    End Function
    Public Function RecordCountByProductId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.ProductId("=") = value

        RecordCountByProductId = RecordCount(lFilterArguments)
    End Function
    Public Function RecordCountByOrderLineId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.OrderLineId("=") = value

        RecordCountByOrderLineId = RecordCount(lFilterArguments)
    End Function
    ''' <summary>
    ''' The only wrapper with a single filter: it counts every pack job whose DeletedDate is on or
    ''' after value, whatever its foreign keys.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = value

        RecordCountByDeletedDate = RecordCount(lFilterArguments)
    End Function
    ''' <summary>
    ''' Counts by LabelTypeId only; a job that uses the id only in SecondaryLabelTypeId is not
    ''' counted here.
    ''' </summary>
    Public Function RecordCountByLabelTypeId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.LabelTypeId("=") = value

        RecordCountByLabelTypeId = RecordCount(lFilterArguments)
    End Function
    ''' <summary>
    ''' Counts by GraderId.
    ''' </summary>
    Public Function RecordCountByGraderId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.GraderId("=") = value

        RecordCountByGraderId = RecordCount(lFilterArguments)
    End Function
    Public Function RecordCountByPalletiseModeId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletiseModeId("=") = value

        RecordCountByPalletiseModeId = RecordCount(lFilterArguments)
    End Function
    ''' <summary>
    ''' Counts by PalletId. Jobs that reference the same number only through PalletisationPalletId
    ''' need RecordCountByPalletisationPalletId instead.
    ''' </summary>
    Public Function RecordCountByPalletId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletId("=") = value

        RecordCountByPalletId = RecordCount(lFilterArguments)
    End Function
    Public Function RecordCountByPalletTypeId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletTypeId("=") = value

        RecordCountByPalletTypeId = RecordCount(lFilterArguments)
    End Function
    Public Function RecordCountByCustomerGroupId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.CustomerGroupId("=") = value

        RecordCountByCustomerGroupId = RecordCount(lFilterArguments)
    End Function
    Public Function RecordCountByPalletIndicatorId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletIndicatorId("=") = value

        RecordCountByPalletIndicatorId = RecordCount(lFilterArguments)
    End Function
    Public Function RecordCountByPalletCardFormatId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletCardFormatId("=") = value

        RecordCountByPalletCardFormatId = RecordCount(lFilterArguments)
    End Function
    Public Function RecordCountByMarketId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.MarketId("=") = value

        RecordCountByMarketId = RecordCount(lFilterArguments)
    End Function
    Public Function RecordCountBySecondaryLabelTypeId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.SecondaryLabelTypeId("=") = value

        RecordCountBySecondaryLabelTypeId = RecordCount(lFilterArguments)
    End Function
    ''' <summary>
    ''' Counts by PalletisationPalletId with the same deleted-date bound.
    ''' </summary>
    Public Function RecordCountByPalletisationPalletId(ByVal value As Int32, ByVal deletedDate As Date) As Int32
        Dim lFilterArguments = New FilterArguments
        lFilterArguments.DeletedDate(">=") = deletedDate
        lFilterArguments.PalletisationPalletId("=") = value

        RecordCountByPalletisationPalletId = RecordCount(lFilterArguments)
    End Function

    ''' <summary>
    ''' The four constructors only forward their arguments to the matching base constructor, so any
    ''' setup beyond that lives in the base class and NewCommon.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then overrides two settings. UsesDeletedDate = True marks this
    ''' record type as soft-deleted through DeletedDate, which is the column every wrapper above
    ''' bounds.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Returns the unfiltered column list for [dbo].[PackJob]. ICANumber is read here although
    ''' mDataTableInit defines no column for it.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PackJobID, PackrunID, ProductID, OrderLineID, PackedOnDate, BestBeforeDate, TargetCrates, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder, LabelTypeID, CustomLabelText, ShowBrand, ShowSize, ShowGrower, ShowGrade, ShowPackType, ShowColour, EarlyColoured, ExportShowWeightOnCountLabel, Reprint, DisplayUntilDate, GraderId, HarvestDate, ICANumber, PalletiseModeId, PalletId, PalletTypeId, RequiredPallets, ContinuousPacking, CustomerGroupId, Paused, PackjobColour, UnitsPerPallet, PalletIndicatorId, PrintPalletCards, PrintPackLabels, PalletCardFormatId, MarketId, PrintInnerLabels, InnerLabelQuantity, SecondaryLabelTypeId, PalletisationPalletId, ProposedInventoryGenerated, DistancePerBin, Weight, PromptForPackQuantity, PromptForPalletType FROM [dbo].[PackJob]"
    End Function

    ''' <summary>
    ''' The getter converts the current mDataRow into a dictionary. The setter loads a dictionary
    ''' into the row and then works out identity and state from the loaded values.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates the row through NewData when none exists yet, so RecordDataToDataRow always
            ' has a target row.
            If Me.mDataRow Is Nothing Then
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)
            ' The derived values read the row, so they must come after the copy; moving them above
            ' it would compute them from stale or default data. For example, PackJobID 42 with
            ' DeletedDate equal to EmptyDateValue gives OldId 42, mbIsNew False and
            ' RecordIsDeleted False. PackJobID 0 gives mbIsNew True.
            Me.OldId = Me.ID
            ' CInt needs a numeric PackJobID in the row; a DBNull value there raises an
            ' InvalidCastException.
            Me.mbIsNew = (CInt(Me.mDataRow("PackJobID")) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' True when either tablet prompt flag is set. PromptForPackQuantity True with
    ''' PromptForPalletType False gives True; only both False gives False.
    ''' </summary>
    Public Function DoesTabletPrintPrompt() As Boolean
        Return (Me.PromptForPackQuantity OrElse Me.PromptForPalletType)
    End Function


    ''' <summary>
    ''' Returns one row per non-deleted pack job in the given packrun, with product codes, pallet
    ''' data and a computed Total. The packrun comes from the argument, not from this object's own
    ''' PackrunID.
    ''' </summary>
    Public Function GetProposedInventoryDatasource(packrunId As Integer) As DataTable
        Dim lDb As Microsoft.Practices.EnterpriseLibrary.Data.Database
        Dim lCommand As System.Data.Common.DbCommand
        Dim lDataTable As DataTable


        ' Every join is INNER, so a pack job drops out when any of its Product, Variety, Grade,
        ' ProductSize, HandlingUnit, Brand, OrderLine or PalletType rows cannot be matched. The
        ' 'Pack To Stock' branch only appears if an OrderLine row with OrderLineId -1 exists.
        ' Total is RequiredPallets times UnitsPerPallet, for example 3 pallets of 40 units gives
        ' 120. Unlike the wrappers, deleted rows are excluded by an exact match on the empty-date
        ' sentinel.
        Dim sql As String = "
SELECT
Packjob.PackJobId,
Packjob.ProposedInventoryGenerated,
OrderLine.OrderLineId,
CASE WHEN OrderLine.OrderLineId = -1 THEN 'Pack To Stock' ELSE OrderLine.LineNumber END AS LineNumber,
Product.ProductId,
Variety.VarietyCode,
Grade.GradeCode,
HandlingUnit.HandlingUnitCode,
ProductSize.ProductSizeCode,
Brand.BrandCode,
OrderLine.Quantity,
PalletType.PalletTypeId,
PackJob.RequiredPallets,
PackJob.UnitsPerPallet,
PackJob.RequiredPallets * PackJob.UnitsPerPallet AS Total
FROM
PackJob
INNER JOIN
Product ON PackJob.ProductID = Product.ProductId
INNER JOIN
Variety ON Product.VarietyId = Variety.VarietyId
INNER JOIN
Grade ON Product.GradeId = Grade.GradeId
INNER JOIN
ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId
INNER JOIN
HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
INNER JOIN
Brand ON Product.BrandID = Brand.BrandID
INNER JOIN
OrderLine ON PackJob.OrderLineID = OrderLine.OrderLineID
INNER JOIN
PalletType ON PackJob.PalletTypeId = PalletType.PalletTypeID
WHERE (PackJob.PackrunID = @PackrunId) AND Packjob.DeletedDate = @DeletedDate"

        lDb = DirectCast(Me.mSysArgs, Torvovia.Core.SystemArguments).Db
        Try
            lCommand = lDb.GetSqlStringCommand(sql)
            lDb.AddInParameter(lCommand, "PackrunId", System.Data.DbType.Int32, packrunId)
            ' DeletedDate is bound to the EmptyDateValue sentinel, and with the equality test only
            ' pack jobs never marked deleted are returned.
            lDb.AddInParameter(lCommand, "DeletedDate", DbType.Date, Torvovia.Interfaces.Constants.EmptyDateValue)
            ' Runs on mDbTransaction, so the result takes part in the same transaction as the
            ' other queries on this object.
            lDataTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, lCommand)

        Catch ex As Exception
            Throw ex
        End Try

        Return lDataTable
    End Function
End Class
