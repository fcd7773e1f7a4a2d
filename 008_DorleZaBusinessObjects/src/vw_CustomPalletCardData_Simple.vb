Partial Public Class vw_CustomPalletCardData

    Partial Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Access the PalletId field for filtering / Sorting
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <Torvovia.Interfaces.RadPropertyKey("vw_CustomPalletCardData", "PalletId")> _
         Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The arithOperator argument is used only by the setter. Reading returns the
                ' stored value whatever operator is passed. Because this is the Default property,
                ' filterArgs(">") = 100 sets a PalletId filter with the > operator. Every filter
                ' in this class is keyed to TABLE_NAME. ListAsEvdaNiaPalletCardDataTable builds its
                ' own Torvovia.Core.FilterArguments on [dbo].[Pallet] and does not use this class.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", Nothing)
            End Get
            Set(ByVal value As Integer)
                ' This targets the same PalletId column as the PalletIds setter below.
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set a list of PalletIds for filtering
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' This property is write-only, with no getter that returns the list. It writes the
                ' same PalletId column as Int32, and also passes the PalletIds names that the
                ' single-value setter does not.
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property


        ''' <summary>
        ''' Access the PalletNumber field for filtering / Sorting
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", Nothing)
            End Get
            Set(ByVal value As String)
                ' String filters are sent as DbType.AnsiString, a non-Unicode parameter.
                ' Characters outside the database code page may not match stored text.
                SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the PalletTypeCode field for filtering / Sorting
        ''' </summary>
        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' PalletTypeCode and PalletTypeDescription are separate view columns. Filtering
                ' one does not constrain the other.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletTypeCode", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the PalletTypeDescription field for filtering / Sorting
        ''' </summary>
        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletTypeDescription", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the FacilityCode field for filtering / Sorting
        ''' </summary>
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' FacilityCode and FacilityDescription are separate view columns, each with its
                ' own filter.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the FacilityDescription field for filtering / Sorting
        ''' </summary>
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Access the IpNumber field for filtering / Sorting
        ''' </summary>
        Public Property IpNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "IpNumber", Nothing)
            End Get
            Set(ByVal value As String)
                ' IpNumber is kept as text, so leading zeros in the value are sent as they stand.
                SetFilter(TABLE_NAME, "IpNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the Units field for filtering / Sorting
        ''' </summary>
        Public Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "Units", Nothing)
            End Get
            Set(ByVal value As Integer)
                ' Units is compared as Int32. Operators such as ">=" give open-ended ranges here,
                ' because there is no range method for Units.
                SetFilter(TABLE_NAME, "Units", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the PackedOnDate field for filtering / Sorting
        ''' </summary>
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "PackedOnDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' Date filters go out as DbType.DateTime, so the time part of value is sent too.
                ' With "=", a value at midnight matches only stored values at that exact time.
                SetFilter(TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set the arithoperator to BETWEEN and DateValues for query
        ''' </summary>
        Public Sub PackedOnDateRangeSet(fromDate As Date, toDate As Date)
            ' BETWEEN includes both ends. To cover all of the last day, toDate must carry the
            ' end-of-day time. Example: from 1 March 00:00 to 1 March 23:59:59 selects the whole
            ' of 1 March.
            SetDateRange(TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Access the EarliestPackedOnDate field for filtering / Sorting
        ''' </summary>
        Public Property EarliestPackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' EarliestPackedOnDate is a separate view column from PackedOnDate. A filter on
                ' one does not constrain the other.
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "EarliestPackedOnDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "EarliestPackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set the arithoperator to BETWEEN and DateValues for query
        ''' </summary>
        Public Sub EarliestPackedOnDateRangeSet(fromDate As Date, toDate As Date)
            ' The inclusive-end rule of PackedOnDateRangeSet applies here as well.
            SetDateRange(TABLE_NAME, "EarliestPackedOnDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Access the BestBeforeDate field for filtering / Sorting
        ''' </summary>
        Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "BestBeforeDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' This is sent as DateTime, with the same time-part rule as PackedOnDate.
                SetFilter(TABLE_NAME, "BestBeforeDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set the arithoperator to BETWEEN and DateValues for query
        ''' </summary>
        Public Sub BestBeforeDateRangeSet(fromDate As Date, toDate As Date)
            ' The inclusive-end rule of PackedOnDateRangeSet applies here as well.
            SetDateRange(TABLE_NAME, "BestBeforeDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Access the EarliestBestBeforeDate field for filtering / Sorting
        ''' </summary>
        Public Property EarliestBestBeforeDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "EarliestBestBeforeDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' EarliestBestBeforeDate is a separate column from BestBeforeDate and is filtered
                ' independently.
                SetFilter(TABLE_NAME, "EarliestBestBeforeDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set the arithoperator to BETWEEN and DateValues for query
        ''' </summary>
        Public Sub EarliestBestBeforeDateRangeSet(fromDate As Date, toDate As Date)
            ' The inclusive-end rule of PackedOnDateRangeSet applies here as well.
            SetDateRange(TABLE_NAME, "EarliestBestBeforeDate", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Access the DisplayUntilDate field for filtering / Sorting
        ''' </summary>
        Public Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DisplayUntilDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' This is sent as DateTime, with the same time-part rule as PackedOnDate.
                SetFilter(TABLE_NAME, "DisplayUntilDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set the arithoperator to BETWEEN and DateValues for query
        ''' </summary>
        Public Sub DisplayUntilDateRangeSet(fromDate As Date, toDate As Date)
            ' The inclusive-end rule of PackedOnDateRangeSet applies here as well.
            SetDateRange(TABLE_NAME, "DisplayUntilDate", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Access the FruitPerPack field for filtering / Sorting
        ''' </summary>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FruitPerPack", Nothing)
            End Get
            Set(ByVal value As Integer)
                ' FruitPerPack is compared as Int32, the same field the card query returns from
                ' Product.FruitPerPack.
                SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the CustomerBarcode field for filtering / Sorting
        ''' </summary>
        Public Property CustomerBarcode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "CustomerBarcode", Nothing)
            End Get
            Set(ByVal value As String)
                ' The barcode is kept as a string, so leading zeros are preserved rather than lost
                ' to a numeric conversion.
                SetFilter(TABLE_NAME, "CustomerBarcode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the VendorNumber field for filtering / Sorting
        ''' </summary>
        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VendorNumber", Nothing)
            End Get
            Set(ByVal value As String)
                ' VendorNumber is text, so a number-like value is compared as characters. Example:
                ' "0042" does not equal "42".
                SetFilter(TABLE_NAME, "VendorNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the ProductCode field for filtering / Sorting
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductCode", Nothing)
            End Get
            Set(ByVal value As String)
                ' ProductCode and ProductDescription are separate columns, each with its own
                ' filter.
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the ProductDescription field for filtering / Sorting
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the ProductGroupCode field for filtering / Sorting
        ''' </summary>
        Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductGroupCode", Nothing)
            End Get
            Set(ByVal value As String)
                ' ProductGroupCode and ProductGroupDescription are separate columns, each with its
                ' own filter.
                SetFilter(TABLE_NAME, "ProductGroupCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the ProductGroupDescription field for filtering / Sorting
        ''' </summary>
        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductGroupDescription", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductGroupDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the BatchCode field for filtering / Sorting
        ''' </summary>
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "BatchCode", Nothing)
            End Get
            Set(ByVal value As String)
                ' BatchCode is text, so the comparison follows character rules rather than numeric
                ' order. Example: with ">", "9" sorts after "10".
                SetFilter(TABLE_NAME, "BatchCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the GrowingRegionDescription field for filtering / Sorting
        ''' </summary>
        Public Property GrowingRegionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "GrowingRegionDescription", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GrowingRegionDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the GrowingRegionCode field for filtering / Sorting
        ''' </summary>
        Public Property GrowingRegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "GrowingRegionCode", Nothing)
            End Get
            Set(ByVal value As String)
                ' GrowingRegionCode and GrowingRegionDescription are separate columns, each with
                ' its own filter.
                SetFilter(TABLE_NAME, "GrowingRegionCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the PackTypeCode field for filtering / Sorting
        ''' </summary>
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackTypeCode", Nothing)
            End Get
            Set(ByVal value As String)
                ' PackTypeCode corresponds to PackType.PackTypeCode, which the card query returns.
                SetFilter(TABLE_NAME, "PackTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the PackTypeDescription field for filtering / Sorting
        ''' </summary>
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackTypeDescription", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the HandlingUnitDescription field for filtering / Sorting
        ''' </summary>
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the HandlingUnitCode field for filtering / Sorting
        ''' </summary>
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", Nothing)
            End Get
            Set(ByVal value As String)
                ' HandlingUnitCode and HandlingUnitDescription are separate columns, each with its
                ' own filter.
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the ExternalProductCode field for filtering / Sorting
        ''' </summary>
        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ExternalProductCode", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ExternalProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the ExternalProductBarCode field for filtering / Sorting
        ''' </summary>
        Public Property ExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ExternalProductBarCode", Nothing)
            End Get
            Set(ByVal value As String)
                ' ExternalProductBarCode stays text, matching Product.ExternalProductBarCode in
                ' the card query. Leading zeros are kept.
                SetFilter(TABLE_NAME, "ExternalProductBarCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the BrandDescription field for filtering / Sorting
        ''' </summary>
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "BrandDescription", Nothing)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "BrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the LabelProductText field for filtering / Sorting
        ''' </summary>
        Public Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "LabelProductText", Nothing)
            End Get
            Set(ByVal value As String)
                ' LabelProductText corresponds to Product.LabelProductText, which the card query
                ' returns.
                SetFilter(TABLE_NAME, "LabelProductText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the Weight field for filtering / Sorting
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' Weight is sent as DbType.Decimal. There is no range method for Weight, so
                ' operators such as ">=" are the way to bound it.
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the HarvestDate field for filtering / Sorting
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "HarvestDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' This is sent as DateTime, with the same time-part rule as PackedOnDate.
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set the arithoperator to BETWEEN and DateValues for query
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As Date, toDate As Date)
            ' The inclusive-end rule of PackedOnDateRangeSet applies here as well.
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Access the BrandCode field for filtering / Sorting
        ''' </summary>
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "BrandCode", Nothing)
            End Get
            Set(ByVal value As String)
                ' BrandCode corresponds to Brand.BrandCode, which the card query returns.
                ' BrandDescription is a separate column.
                SetFilter(TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Access the VarietyDescription field for filtering / Sorting
        ''' </summary>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", Nothing)
            End Get
            Set(ByVal value As String)
                ' VarietyDescription is a separate column from the VarietyCode and
                ' AlternativeDescription returned by the card query.
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

End Class
