' Builds the one-pack dataset that the label designer reads, and declares the filter arguments for
' the custom label view. GetLabelDesignerData gets a pack id from Pack and builds one SELECT on
' vw_CustomLabelData, where SessionCache flags choose the optional columns. It runs the query
' through Torvovia.Core.Data, then rewrites derived columns row by row with CreateAvoPickDate,
' SizeOrCountValue and the Pack, Supplier and Registry helpers. The same SessionCache flags decide
' both which columns are selected and which are post-processed, so the two places must change
' together. FilterArguments maps filterable view columns to typed filter values kept by its base
' class.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Core.RadExtensions
Imports System.Data.Common

' TypeName: vw_CustomLabelData
Partial Public Class vw_CustomLabelData

    ''' <summary>
    ''' Returns a DataSet named CustomLabelDataSource whose first table holds the view rows for one
    ''' pack, with label-ready values written over several columns and extra columns added after the
    ''' fill.
    ''' </summary>
    Public Function GetLabelDesignerData() As DataSet
        Dim data As DataSet

        ' The filter arguments and the where, order-by and criteria clauses go to CreateCommand
        ' exactly as set here, with no filter properties set on args and every clause empty. The
        ' pack restriction is written straight into the SQL text instead.
        Dim args As New FilterArguments
        Dim whereClause As String = ""
        Dim orderByClause = String.Empty
        Dim criteriaClause As String = String.Empty
        Dim fieldsClause As String = String.Empty
        Dim packId As Integer

        ' Pack shares this object's system arguments and transaction, so the lookup runs in the
        ' same transaction as the query below.
        With New Pack(mSysArgs, mdbTransaction)
            packId = .FindFirstPackId()
        End With

        ' Each optional field string starts with a comma because it is appended after the last
        ' fixed column of the SELECT list.
        If Application.SessionCache.UsePackAlias Then
            fieldsClause &= ", dbo.vw_CustomLabelData.PackAlias"
        End If

        ' NzGapNumber is selected twice, the second time under the alias GlobalGapNumber. Only
        ' NzGapNumber is rewritten in the row loop, so GlobalGapNumber keeps the raw value from
        ' the view.
        If Application.SessionCache.UseNzGapNumber Then
            fieldsClause &= ", dbo.vw_CustomLabelData.NzGapNumber, dbo.vw_CustomLabelData.NzGapNumber AS GlobalGapNumber, dbo.vw_CustomLabelData.NzGapExpiryDate"
        End If

        If Application.SessionCache.ProductionAreaOnPackrun Then
            fieldsClause &= ", dbo.vw_CustomLabelData.ProductionArea"
        End If

        ' The despatch columns are appended on every call, after any flag-driven columns, whatever
        ' the session settings.
        fieldsClause &= ", dbo.vw_CustomLabelData.DespatchOrderDate, dbo.vw_CustomLabelData.DespatchFacilityCode, dbo.vw_CustomLabelData.DespatchFacilityDescription, dbo.vw_CustomLabelData.InwardsReceiptNumber, dbo.vw_CustomLabelData.DespatchLabelAddressText, dbo.vw_CustomLabelData.DespatchMarketerCode, dbo.vw_CustomLabelData.DespatchMarketerDescription, dbo.vw_CustomLabelData.DespatchMarketerAddress, dbo.vw_CustomLabelData.DespatchPONumber, dbo.vw_CustomLabelData.DespatchVendorNumber"

        ' SessionCache values are placed in the SQL as quoted literals, so each one passes through
        ' SqlText first. PropertyNumber becomes the view's PropertyNumber, a hyphen,
        ' ExportLabelCode, a hyphen and the export year code. PackhouseNumber is built as
        ' packhouse number, then "-TCPACK-", then year code. OrganisationVendorNumber is always an
        ' empty string. Both GS1 barcode columns get the session vendor number appended.
        ' AvoPickCode, AvoPackDate and SizeOrCount are selected so the row loop has columns to
        ' overwrite.
        Dim sql As String = "SELECT dbo.vw_CustomLabelData.PackNumber, dbo.vw_CustomLabelData.PackedOnDate, dbo.vw_CustomLabelData.BestBeforeDate, dbo.vw_CustomLabelData.DisplayUntilDate, dbo.vw_CustomLabelData.FruitPerPack, dbo.vw_CustomLabelData.CustomerBarcode, dbo.vw_CustomLabelData.VendorNumber, dbo.vw_CustomLabelData.FacilityCode, dbo.vw_CustomLabelData.ProductCode, dbo.vw_CustomLabelData.ProductDescription, dbo.vw_CustomLabelData.BatchCode, dbo.vw_CustomLabelData.ProduceCode, dbo.vw_CustomLabelData.ProductSizeCode, dbo.vw_CustomLabelData.ProductSizeDescription, dbo.vw_CustomLabelData.GradeCode, dbo.vw_CustomLabelData.GradeDescription, dbo.vw_CustomLabelData.ProduceDescription, dbo.vw_CustomLabelData.FacilityDescription, dbo.vw_CustomLabelData.PackID, dbo.vw_CustomLabelData.VarietyCode, dbo.vw_CustomLabelData.VarietyDescription, dbo.vw_CustomLabelData.IpNumber, dbo.vw_CustomLabelData.HarvestDate, dbo.vw_CustomLabelData.Weight, dbo.vw_CustomLabelData.LabelProductText, dbo.vw_CustomLabelData.BrandCode, dbo.vw_CustomLabelData.BrandDescription, dbo.vw_CustomLabelData.ExternalProductBarCode, dbo.vw_CustomLabelData.ExternalProductCode, dbo.vw_CustomLabelData.PackrunCode, dbo.vw_CustomLabelData.PackrunId, dbo.vw_CustomLabelData.GraderCode, dbo.vw_CustomLabelData.GraderDescription, dbo.vw_CustomLabelData.HandlingUnitCode, dbo.vw_CustomLabelData.HandlingUnitDescription, dbo.vw_CustomLabelData.HandlingUnitTypeDescription, dbo.vw_CustomLabelData.PackTypeDescription, dbo.vw_CustomLabelData.PackTypeCode, dbo.vw_CustomLabelData.GrowingRegionCode, dbo.vw_CustomLabelData.GrowingRegionDescription, dbo.vw_CustomLabelData.LabelAddressText, dbo.vw_CustomLabelData.PalletID, dbo.vw_CustomLabelData.CustomerProductDescription, dbo.vw_CustomLabelData.SupplierModuleCode, dbo.vw_CustomLabelData.SupplierModuleDescription, dbo.vw_CustomLabelData.SupplierModuleHPin, dbo.vw_CustomLabelData.PlantingCode, dbo.vw_CustomLabelData.PackerLabelAddressText, dbo.vw_CustomLabelData.ProductOfText, dbo.vw_CustomLabelData.CustomerProductNumber, dbo.vw_CustomLabelData.Hpin, dbo.vw_CustomLabelData.OrderNumber, dbo.vw_CustomLabelData.CustomerCode, dbo.vw_CustomLabelData.CustomerDescription, dbo.vw_CustomLabelData.MarketerCode, dbo.vw_CustomLabelData.MarketerDescription, dbo.vw_CustomLabelData.MarketerAddress, dbo.vw_CustomLabelData.SupplierModuleAddress, dbo.vw_CustomLabelData.PONumber, dbo.vw_CustomLabelData.ExtraText, dbo.vw_CustomLabelData.LargeText, dbo.vw_CustomLabelData.Grower, dbo.vw_CustomLabelData.GrowerDetail, dbo.vw_CustomLabelData.PropertyNumber + '-' + dbo.vw_CustomLabelData.ExportLabelCode + '-' + '" & SqlText(Application.SessionCache.ExportYearCode) & "' AS [PropertyNumber], dbo.vw_CustomLabelData.ExportLabelCode" & String.Format(", '{0}-TCPACK-{1}' AS PackhouseNumber", SqlText(Application.SessionCache.ExportPackhouseNo), SqlText(Application.SessionCache.ExportYearCode)) & ", '' AS OrganisationVendorNumber, dbo.vw_CustomLabelData.JulianPackDate, dbo.vw_CustomLabelData.MMCount, dbo.vw_CustomLabelData.SupplierCode, dbo.vw_CustomLabelData.SupplierDescription, dbo.vw_CustomLabelData.SupplierHpin" _
         & String.Format(", dbo.vw_CustomLabelData.[Product GS1 No Barcode] + '{0}' AS [Product GS1 No Barcode]", SqlText(Application.SessionCache.VendorNumber)) _
         & String.Format(", dbo.vw_CustomLabelData.[Product GS1 No Barcode Readable] + '{0}' AS [Product GS1 No Barcode Readable]", SqlText(Application.SessionCache.VendorNumber)) _
         & ", dbo.vw_CustomLabelData.PackWeight, dbo.vw_CustomLabelData.WeightOrQuantity, dbo.vw_CustomLabelData.DespatchDate, dbo.vw_CustomLabelData.EstimatedArrivalDate, dbo.vw_CustomLabelData.PackJobHarvestDate, dbo.vw_CustomLabelData.ICANumber, dbo.vw_CustomLabelData.CustomLabelText, dbo.vw_CustomLabelData.GrowingMethodCode, dbo.vw_CustomLabelData.GrowingMethodDescription, dbo.vw_CustomLabelData.PackHarvestDate, dbo.vw_CustomLabelData.AvoPickCode, dbo.vw_CustomLabelData.PalletNumber, dbo.vw_CustomLabelData.TempPalletNumber, dbo.vw_CustomLabelData.PickerCode, dbo.vw_CustomLabelData.PickerFirstName, dbo.vw_CustomLabelData.PickerLastName, dbo.vw_CustomLabelData.PickerPayrollCode, dbo.vw_CustomLabelData.PackrunQCLot, dbo.vw_CustomLabelData.ProductColourCode, dbo.vw_CustomLabelData.ProductColourDescription, dbo.vw_CustomLabelData.SequenceNumber, dbo.vw_CustomLabelData.AvoPackDate, dbo.vw_CustomLabelData.SizeOrCount, dbo.vw_CustomLabelData.PackerCode, dbo.vw_CustomLabelData.CustomerGroupLabelAddressText, dbo.vw_CustomLabelData.SeedBatchCode, dbo.vw_CustomLabelData.SubVarietyCode, dbo.vw_CustomLabelData.SubVarietyDescription, dbo.vw_CustomLabelData.SubVarietyGroupCode, dbo.vw_CustomLabelData.SubVarietyGroupDescription, dbo.vw_CustomLabelData.PlantingTableCode, dbo.vw_CustomLabelData.PackjobMarketCode, dbo.vw_CustomLabelData.PackjobMarketDescription, dbo.vw_CustomLabelData.CertifiedSmutFree, dbo.vw_CustomLabelData.SMUTCertNumber, dbo.vw_CustomLabelData.PrintingStation, dbo.vw_CustomLabelData.GerminationDate, dbo.vw_CustomLabelData.SeedBatchPlantingDatePutOut, dbo.vw_CustomLabelData.SeedingDate, dbo.vw_CustomLabelData.QuantityPutOut, dbo.vw_CustomLabelData.QuantitySeeded, dbo.vw_CustomLabelData.PutOutBy, dbo.vw_CustomLabelData.PrintingStationAreaName, dbo.vw_CustomLabelData.PackJobOrderDate, dbo.vw_CustomLabelData.PackJobOrderRequiredBy, dbo.vw_CustomLabelData.SeedBatchRoomCode, dbo.vw_CustomLabelData.SeedBatchRoomDescription, dbo.vw_CustomLabelData.SeedBatchPlantingTable, dbo.vw_CustomLabelData.OrderlineProductCode, dbo.vw_CustomLabelData.OrderlineProductDescription, dbo.vw_CustomLabelData.OrderlineHandlingUnitCode, dbo.vw_CustomLabelData.OrderlineHandlingUnitDescription, dbo.vw_CustomLabelData.OrderlineGradeCode, dbo.vw_CustomLabelData.OrderlineGradeDescription, dbo.vw_CustomLabelData.OrderlineSizeCode, dbo.vw_CustomLabelData.OrderlineSizeDescription, dbo.vw_CustomLabelData.OrderlineProduceCode, dbo.vw_CustomLabelData.OrderlineProduceDescription, dbo.vw_CustomLabelData.OrderlineVarietyCode, dbo.vw_CustomLabelData.OrderlineVarietyDescription, dbo.vw_CustomLabelData.OrderlinePackTypeCode, dbo.vw_CustomLabelData.OrderlinePackTypeDescription, dbo.vw_CustomLabelData.OrderlineBrandCode, dbo.vw_CustomLabelData.OrderlineBrandDescription, dbo.vw_CustomLabelData.OrderlineColourCode, dbo.vw_CustomLabelData.OrderlineColourDescription, dbo.vw_CustomLabelData.OrderlineCustomLabelText, dbo.vw_CustomLabelData.OrderlineLargeText, dbo.vw_CustomLabelData.OrderlineGrowingMethodCode, dbo.vw_CustomLabelData.OrderlineGrowingMethodDescription, dbo.vw_CustomLabelData.OrderlineTCE, dbo.vw_CustomLabelData.OrderlineWeight, dbo.vw_CustomLabelData.OrderlineCount, dbo.vw_CustomLabelData.OrderlineLabelProductText, dbo.vw_CustomLabelData.OrderlineExternalProductCode, dbo.vw_CustomLabelData.OrderlineExternalProductBarCode, dbo.vw_CustomLabelData.OrderlineBestBeforeDays, dbo.vw_CustomLabelData.OrderlineDisplayUntilDays, dbo.vw_CustomLabelData.OrderlineProductOf, dbo.vw_CustomLabelData.FruitLabelCode, dbo.vw_CustomLabelData.FruitLabelDescription, dbo.vw_CustomLabelData.FruitLabelPLU, dbo.vw_CustomLabelData.FruitLabelDatabar, dbo.vw_CustomLabelData.ItemBrandCode, dbo.vw_CustomLabelData.ItemBrandDescription, dbo.vw_CustomLabelData.GTINRawPackrun, dbo.vw_CustomLabelData.GTINCodePackrun, dbo.vw_CustomLabelData.CountryOfOriginCode, dbo.vw_CustomLabelData.CountryOfOriginDescription, dbo.vw_CustomLabelData.SeasonCode, dbo.vw_CustomLabelData.LIDLLotHyphenated, dbo.vw_CustomLabelData.LIDLLot, dbo.vw_CustomLabelData.PackrunStartDate, dbo.vw_CustomLabelData.ExternalLoadNumber, dbo.vw_CustomLabelData.ExternalLoadRef" _
                & fieldsClause _
                & " FROM dbo.vw_CustomLabelData " _
                & " WHERE vw_CustomLabelData.PackId = " & packId

        ' The command is disposed when the Using block ends. All rows are already held in the
        ' DataSet by then, so the loop and the column additions work on memory only.
        Using cmd = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, args, sql, whereClause, orderByClause, criteriaClause)
            data = Torvovia.Core.Data.ExecuteDataSet(mSysArgs, mdbTransaction, cmd)

            ' Fixed dataset and table names let consumers bind to the result by name, whatever
            ' names the query result would otherwise have.
            data.DataSetName = "CustomLabelDataSource"
            data.Tables(0).TableName = vw_CustomLabelData.TABLE_NAME
            For Each row As DataRow In data.Tables(0).Rows
                ' Both date columns are cast straight to Date, so PackHarvestDate and PackedOnDate
                ' must be non-null in each row for the casts to succeed.
                row("AvoPickCode") = CreateAvoPickDate(CType(row("PackHarvestDate"), Date))
                row("AvoPackDate") = CreateAvoPickDate(CType(row("PackedOnDate"), Date))
                ' The size code and fruit count are read as strings through NzStr and combined by
                ' SizeOrCountValue, for example size 36 with 30 fruit gives "36/30".
                row("SizeOrCount") = SizeOrCountValue(NzStr(row, "ProductSizeCode"), NzStr(row, "FruitPerPack"))

                ' PackAlias only exists in the table when the same flag added it to the SELECT
                ' above, so this check must match the one that built fieldsClause.
                If Application.SessionCache.UsePackAlias Then
                    Dim aliasText As String = NzStr(row, "PackAlias")
                    ' A new Pack is created for each row and Now is read each time, so the
                    ' appended date code reflects the moment that row is processed.
                    row("PackAlias") = aliasText + New Pack(mSysArgs, mdbTransaction).GetDateCode(Now)
                End If

                ' NzGapNumber gets a text prefix. A missing or expired expiry date leaves only the
                ' prefix, and a valid date adds the stored number after it.
                If Application.SessionCache.UseNzGapNumber Then
                    If IsDBNull(row("NzGapExpiryDate")) Then
                        row("NzGapNumber") = "NZ GAP No "
                    Else
                        ' Supplier.NzGapHasExipred decides expiry from the row's expiry date. Only
                        ' a date it reports as not expired lets the number through.
                        If Supplier.NzGapHasExipred(CDate(row("NzGapExpiryDate"))) Then
                            row("NzGapNumber") = "NZ GAP No "
                        Else
                            row("NzGapNumber") = String.Format("NZ Gap No {0}", NzStr(row, "NzGapNumber"))
                        End If
                    End If
                End If

                ' The shared empty-date constant is replaced with DBNull so the label shows
                ' nothing instead of the placeholder date. CDate needs the column to hold a date,
                ' not DBNull, on entry.
                If CDate(row("PackJobOrderDate")) = Torvovia.Interfaces.Constants.EmptyDateValue Then
                    row("PackJobOrderDate") = DBNull.Value
                End If

                If CDate(row("PackJobOrderRequiredBy")) = Torvovia.Interfaces.Constants.EmptyDateValue Then
                    row("PackJobOrderRequiredBy") = DBNull.Value
                End If
            Next

            ' The column is added after the loop, with the registry's IPVNumberField as its
            ' default value. The value is read once, and the default fills the column for every
            ' row in the table.
            data.Tables.Item(0).Columns.Add(New System.Data.DataColumn("IPV Number Field", GetType(String)) With {.DefaultValue = Registry.AppReg(mSysArgs).IPVNumberField})

            ' Seed-batch columns are added as empty-string placeholders only when seed batches are
            ' in use. No code here fills them with real values.
            If Application.SessionCache.UseSeedBatches Then
                data.Tables(0).Columns.Add(New DataColumn("SeedBatchSpacingDate", GetType(String)) With {.DefaultValue = ""})
                data.Tables(0).Columns.Add(New DataColumn("SeededBy", GetType(String)) With {.DefaultValue = ""})
                data.Tables(0).Columns.Add(New DataColumn("DateToHarvest", GetType(String)) With {.DefaultValue = ""})
            End If
        End Using
        Return data
    End Function

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal, for example
    ''' O'Neill becomes O''Neill. Convert.ToString turns a null value into an empty string before
    ''' the replace.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Builds a letter for the month and a two-digit day. The letter count starts at July, so July
    ''' is A, December is F, January is G and June is L. For example, 5 July gives "A05" and 25
    ''' March gives "I25".
    ''' </summary>
    Private Function CreateAvoPickDate(ByVal packHarvestDate As Date) As String
        Dim result As String = ""
        Dim iYearAdjust As Integer = 0

        ' Months 7 to 12 shift back by six and months 1 to 6 shift forward by six, which puts the
        ' 12 months on the letters A through L.
        If packHarvestDate.Month > 6 Then
            iYearAdjust = -6
        Else
            iYearAdjust = 6
        End If

        Dim monthCode As Char = "A"c
        ' Letter code equals A plus month plus adjustment minus one. For March that is A + 3 + 6 -
        ' 1, which is the ninth letter, I.
        monthCode = Chr(Asc(monthCode) + packHarvestDate.Month + iYearAdjust - 1)

        result &= monthCode
        ' Days below 10 get a leading zero so the code always has three characters, for example
        ' day 7 becomes "07".
        If packHarvestDate.Day >= 10 Then
            result &= packHarvestDate.Day
        Else
            result &= "0" & packHarvestDate.Day
        End If

        Return result
    End Function

    ''' <summary>
    ''' Returns the size alone when it is numeric and equals the count, otherwise "size/count". For
    ''' example, ("36","36") gives "36", ("36","30") gives "36/30" and ("LG","30") gives "LG/30".
    ''' </summary>
    Private Function SizeOrCountValue(ByVal size As String, ByVal count As String) As String
        Dim result As String = String.Empty

        If IsNumeric(size) Then
            ' The comparison is numeric, so "036" and "36" count as equal, and the size text is
            ' returned exactly as given. When size is numeric, count must also convert with CInt
            ' for this comparison to run.
            If CInt(size) = CInt(count) Then
                result = size
            Else
                ' When the numbers differ, both texts are joined exactly as given, with no numeric
                ' formatting.
                result = String.Format("{0}/{1}", size, count)
            End If
        Else
            result = String.Format("{0}/{1}", size, count)
        End If

        Return result
    End Function

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Properties "
        ''' <summary>
        ''' Each filter property reads and writes one view column through the base class, keyed by
        ''' the view's table name and column name. The optional arithOperator, "=" by default, goes
        ''' along with the value, and string columns are declared as DbType.AnsiString. Only this
        ''' property carries the DisplayName and RadPropertyKey attributes.
        ''' </summary>
        <System.ComponentModel.DisplayName("False"), RadPropertyKey("vw_CustomLabelData", "PackNumber")>
        Public Property PackNumber(Optional arithOperator As String = "=") As String
            Get
                ' The last argument of GetFilterValue is the default value handed over for this
                ' column, an empty string here.
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "PackNumber", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "PackNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date filters use DbType.DateTime and pass Date.MinValue as the default value for the
        ''' getter.
        ''' </summary>
        Public Property PackedOnDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_CustomLabelData.TABLE_NAME, "PackedOnDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on the same column through SetDateRange, instead of a single value
        ''' with an operator.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(vw_CustomLabelData.TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub

        Public Property BestBeforeDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_CustomLabelData.TABLE_NAME, "BestBeforeDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "BestBeforeDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range pattern as PackedOnDateRangeSet, applied to BestBeforeDate.
        ''' </summary>
        Public Sub BestBeforeDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(vw_CustomLabelData.TABLE_NAME, "BestBeforeDate", fromDate, toDate)
        End Sub

        Public Property DisplayUntilDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_CustomLabelData.TABLE_NAME, "DisplayUntilDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "DisplayUntilDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range pattern, applied to DisplayUntilDate.
        ''' </summary>
        Public Sub DisplayUntilDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(vw_CustomLabelData.TABLE_NAME, "DisplayUntilDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Integer filters use DbType.Int32 and pass 0 as the getter's default value.
        ''' </summary>
        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CustomLabelData.TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomerBarcode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "CustomerBarcode", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "CustomerBarcode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "VendorNumber", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "VendorNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "FacilityCode", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BatchCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "BatchCode", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "BatchCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "ProduceCode", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "GradeCode", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "GradeDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is named PackId, but the filter is keyed on the column name "PackID", as
        ''' spelled in the view's SELECT list.
        ''' </summary>
        Public Property PackId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CustomLabelData.TABLE_NAME, "PackID", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "PackID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the PackID filter. It passes the whole list to SetFilter with
        ''' two extra "PackIds" arguments, so it shares its column with the single-value PackId
        ''' property.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "PackID", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "VarietyCode", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_CustomLabelData.TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Reads and sets the IpNumber filter.
        ''' </summary>
        Public Property IpNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomLabelData.TABLE_NAME, "IpNumber", "")
            End Get
            Set(ByVal Value As String)
                ' Unlike the other setters, this one calls MyBase.SetFilter with an unqualified
                ' TABLE_NAME. That name resolves to the enclosing vw_CustomLabelData constant, so
                ' the filter lands on the same table key as the getter.
                MyBase.SetFilter(TABLE_NAME, "IpNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
#End Region
    End Class

End Class
