' Maps one row of the [dbo].[PackagingMaterial] table to an editable object, and every property
' reads and writes a single DataRow, mDataRow, whose columns and defaults come from
' mDataTableInit. The nested FilterArguments turns property-style assignments such as Id("=") = 5
' into table-qualified filter parameters. The open, count, list, combo and delete methods hand
' those parameters to the base class to build parameterised SQL. Saving runs ValidateRecord and
' ValidateRecordUsingDatabase, then an INSERT or a timestamp-guarded UPDATE whose output
' parameters write the new id and row version back into mDataRow. Deleting checks eleven child
' tables and removes three child kinds first, and reactivation restores six child kinds. For Soap
' and Wcf clients, saves, deletes, delete checks, checked-list saves, ListAsDataTable,
' FetchDataSet and generic operations go to mSysArgs.DalvaVanProvider instead of running SQL here.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Xml.Serialization
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports DorleZa.DapperObjects
Imports Util = DorleZa.Interfaces.Util
''' <summary>
''' Every persisted value of a material lives in mDataRow rather than in fields of this class.
''' _packagingMaterialSupplier and _packagingMaterialType only cache related objects that are opened
''' on demand, and the child-list properties build fresh readers on each read. A material object is
''' started with AddNew, loaded through OpenRecord or a filter, or filled through RecordData. Its
''' state then flows through the mbIsNew and OldId flags, which decide between INSERT and UPDATE and
''' which row the UPDATE targets.
''' </summary>
<DataContract()>
Public Class PackagingMaterial
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Translates a property picked by reflection into the column name used in filter expressions.
    ''' Matching is on m.Name alone, so any member with a listed name maps the same way whatever its
    ''' type or declaring class. Unknown names throw NotSupportedException instead of returning a
    ''' guess, so a property added to the class stays unusable in filters until it gets a Case here.
    ''' Example: the ID property yields "PackagingMaterialId", and GstApplicable yields the column
    ''' spelling "GSTApplicable".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Each local constant repeats the column text that FieldNames also holds, so renaming a
        ' column means changing both places as well as the SQL strings further down.
        Const PackagingMaterialIdRaw As String = "PackagingMaterialId"
        Const PackagingMaterialCodeRaw As String = "PackagingMaterialCode"
        Const PackagingMaterialDescriptionRaw As String = "PackagingMaterialDescription"
        Const PackagingMaterialSupplierIdRaw As String = "PackagingMaterialSupplierId"
        Const CostPerItemRaw As String = "CostPerItem"
        Const ThresholdQtyRaw As String = "ThresholdQty"
        Const DeductDecimalQtyRaw As String = "DeductDecimalQty"
        Const PalletMaterialRaw As String = "PalletMaterial"
        Const TrackInventoryRaw As String = "TrackInventory"
        Const DeletedDateRaw As String = "DeletedDate"
        Const CreatedDateTimeRaw As String = "CreatedDateTime"
        Const ConcurTimeStampRaw As String = "ConcurTimeStamp"
        Const InvoiceChargeRateRaw As String = "InvoiceChargeRate"
        Const GSTApplicableRaw As String = "GSTApplicable"
        Const ReusableInventoryRaw As String = "ReusableInventory"
        Const HireageItemRaw As String = "HireageItem"
        Const ExcludeFromSummariesRaw As String = "ExcludeFromSummaries"
        Const PackagingMaterialTypeIdRaw As String = "PackagingMaterialTypeId"
        Const ProposedRateRaw As String = "ProposedRate"
        Const IncludeInStockTakeReportRaw As String = "IncludeInStockTakeReport"
        Const AccountingCodeRaw As String = "AccountingCode"
        Const AccountingDescriptionRaw As String = "AccountingDescription"
        Const AccountingTaxTypeRaw As String = "AccountingTaxType"
        Const BatchTrackingRaw As String = "BatchTracking"
        Const LocationTrackingRaw As String = "LocationTracking"
        Select Case m.Name
            ' ID is the base-class key property, and it is the one case where the property name
            ' and the column name differ by more than letter case.
            Case "ID"
                Return PackagingMaterialIdRaw
            Case "PackagingMaterialCode"
                Return PackagingMaterialCodeRaw
            ' DISPLAY_FIELDNAME holds "PackagingMaterialDescription", so the
            ' PackagingMaterialDescription property lands on this Case. Changing that constant
            ' would also change which property name is matched here.
            Case DISPLAY_FIELDNAME
                Return PackagingMaterialDescriptionRaw
            Case "PackagingMaterialSupplierId"
                Return PackagingMaterialSupplierIdRaw
            Case "CostPerItem"
                Return CostPerItemRaw
            Case "ThresholdQty"
                Return ThresholdQtyRaw
            Case "DeductDecimalQty"
                Return DeductDecimalQtyRaw
            Case "PalletMaterial"
                Return PalletMaterialRaw
            Case "TrackInventory"
                Return TrackInventoryRaw
            Case "DeletedDate"
                Return DeletedDateRaw
            Case "CreatedDateTime"
                Return CreatedDateTimeRaw
            Case "ConcurTimeStamp"
                Return ConcurTimeStampRaw
            Case "InvoiceChargeRate"
                Return InvoiceChargeRateRaw
            ' The Case label follows the property spelling GstApplicable, while the returned text
            ' keeps the column spelling GSTApplicable that the SQL in this class uses.
            Case "GstApplicable"
                Return GSTApplicableRaw
            Case "ReusableInventory"
                Return ReusableInventoryRaw
            Case "HireageItem"
                Return HireageItemRaw
            Case "ExcludeFromSummaries"
                Return ExcludeFromSummariesRaw
            Case "PackagingMaterialTypeId"
                Return PackagingMaterialTypeIdRaw
            Case "ProposedRate"
                Return ProposedRateRaw
            Case "IncludeInStockTakeReport"
                Return IncludeInStockTakeReportRaw
            Case "AccountingCode"
                Return AccountingCodeRaw
            Case "AccountingDescription"
                Return AccountingDescriptionRaw
            Case "AccountingTaxType"
                Return AccountingTaxTypeRaw
            Case "BatchTracking"
                Return BatchTrackingRaw
            Case "LocationTracking"
                Return LocationTrackingRaw
            ' CreatedDateTime and ConcurTimeStamp have Cases as well, so every column in
            ' FieldNames.ToArray can be reached. Anything else, such as the
            ' PackagingMaterialSupplier and PackagingMaterialType properties or the child-list
            ' properties, ends up here and throws.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns a fresh filter object of this class's own type. FetchList later casts its argument
    ''' to that type, so filters for this table are expected to come from here or from New
    ''' PackagingMaterial.FilterArguments.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PackagingMaterial.FilterArguments
    End Function
    ''' <summary>
    ''' Each property stores or reads one condition on a column of TABLE_NAME. The optional
    ''' arithOperator picks the comparison when the condition is set. Every getter leaves the
    ''' operator out of its call and passes only the table, the column and a type default, so
    ''' Id("&lt;&gt;") and Id("=") cannot be told apart when read.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            ' Every new instance starts with the default deleted-date parameter for this table.
            ' Callers that want only their own conditions call ClearFilterParameters right after
            ' construction, as OpenRecord, RecordExists and IsTimeStampCurrent do. The ByX methods
            ' and DeleteAllRecords skip that call and keep it.
            AddDefaultDeletedDateParameter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.DeletedDate)
        End Sub

        Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter reads through FieldNames.PackagingMaterialId and the setter writes
                ' through FieldNames.Id. Both constants hold "PackagingMaterialId", so they
                ' address the same stored condition.
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.PackagingMaterialId, 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.Id, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (nvarchar) Code
        Overloads Property PackagingMaterialCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.PackagingMaterialCode, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.PackagingMaterialCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (nvarchar) Name
        Overloads Property PackagingMaterialDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.PackagingMaterialDescription, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.PackagingMaterialDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (int) Externally Managed - do not set here
        Overloads Property PackagingMaterialSupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' FetchList reads this getter to learn whether a supplier filter was asked for. A
                ' result of 0 there means no supplier filter, so a supplier id of 0 cannot be
                ' filtered on through FetchList.
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.PackagingMaterialSupplierId, 0)
            End Get
            Set(ByVal Value As Integer)
                ' Set by the ByPackagingMaterialSupplierId methods and by
                ' DeleteRecordsByPackagingMaterialSupplierId. FetchList removes the stored
                ' condition again and filters the supplier codes in memory instead.
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.PackagingMaterialSupplierId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (money) Supplier Cost Per Item in Dollars
        Overloads Property CostPerItem(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.CostPerItem, 0D)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.CostPerItem, DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (money) How long before you want to get a warning message that you are about to run out?
        Overloads Property ThresholdQty(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.ThresholdQty, 0D)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.ThresholdQty, DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (bit) For things like salt, which is sold by grams, but in your packrun, you only deduceted 250gr instead of 1.5kg
        Overloads Property DeductDecimalQty(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.DeductDecimalQty, False)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.DeductDecimalQty, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (bit) For halfpallets and such (for quick references lists)
        Overloads Property PalletMaterial(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.PalletMaterial, False)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.PalletMaterial, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (bit) Track Inventory
        Overloads Property TrackInventory(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.TrackInventory, False)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.TrackInventory, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (datetime) deletion date.  Empty Date means record is active.
        Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                ' The ByX list, count and combo methods set this with ">=". Passing Now therefore
                ' keeps rows whose DeletedDate is not earlier than now.
                ' FetchListExcludeUnitMaterials uses ">" instead.
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            ' Hands both bounds to the base SetDateRange for the DeletedDate column, so no
            ' operator is chosen here, unlike the property above.
            MyBase.SetDateRange(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                ' CreatedDateTime can be filtered here even though the business object itself
                ' offers no setter for it.
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            ' The same range form as DeletedDateRangeSet, applied to the CreatedDateTime column.
            MyBase.SetDateRange(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' CType(Nothing, Byte()) gives the base call a Byte() type to work with. An
                ' untyped Nothing would carry no type at all.
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(ByVal Value As Byte())
                ' IsTimeStampCurrent pairs this with Id("=") to ask whether the stored row still
                ' carries the version this object holds.
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property
        Overloads Property InvoiceChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.InvoiceChargeRate, 0D)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.InvoiceChargeRate, DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        Overloads Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' Reads and writes the GSTApplicable column through FieldNames.GstApplicable,
                ' whose value keeps the column's upper-case spelling.
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.GstApplicable, False)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.GstApplicable, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (bit) Is this a consumable item, returnable packaging.
        Overloads Property ReusableInventory(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.ReusableInventory, False)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.ReusableInventory, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (bit) Is this a HireageItem
        Overloads Property HireageItem(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.HireageItem, False)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.HireageItem, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (bit) Excludes from checklist summary emails
        Overloads Property ExcludeFromSummaries(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.ExcludeFromSummaries, False)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.ExcludeFromSummaries, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (int) Foreign Key. Not externally managed.
        Overloads Property PackagingMaterialTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.PackagingMaterialTypeId, 0)
            End Get
            Set(ByVal Value As Integer)
                ' Set by the ByPackagingMaterialTypeId methods and by
                ' DeleteRecordsByPackagingMaterialTypeId.
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.PackagingMaterialTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Overloads Property ProposedRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.ProposedRate, 0D)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.ProposedRate, DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (bit) Include In Stock Take Report
        Overloads Property IncludeInStockTakeReport(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.IncludeInStockTakeReport, False)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.IncludeInStockTakeReport, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        Overloads Property AccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.AccountingCode, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.AccountingCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Overloads Property AccountingDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.AccountingDescription, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.AccountingDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Overloads Property AccountingTaxType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.AccountingTaxType, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.AccountingTaxType, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (bit) Batch Code Tracking
        Overloads Property BatchTracking(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.BatchTracking, False)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.BatchTracking, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        '		Class Field:	 (bit) Location Tracking
        Overloads Property LocationTracking(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.LocationTracking, False)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(PackagingMaterial.TABLE_NAME, PackagingMaterial.FieldNames.LocationTracking, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Serves as the DisplayMember column and as a Case label in GetPropertysFieldName, so it must
    ''' stay equal to the description column name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackagingMaterialDescription"
    Public Const ClassNameToText As String = "Packaging Material" ' Used when displaying error messages.
    ''' <summary>
    ''' A bracketed, schema-qualified name used both as the table key of filter parameters and as
    ''' the qualifier in hand-built SQL. The combo methods further down name their link tables in
    ''' the same bracketed form for their own parameters.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackagingMaterial]"
    ''' <summary>
    ''' Cached by the PackagingMaterialSupplier property and reused while its ID still matches
    ''' PackagingMaterialSupplierId. It is set back to Nothing when opening the supplier fails.
    ''' </summary>
    Private _packagingMaterialSupplier As PackagingMaterialSupplier		' used to track one to one relationship
    ''' <summary>
    ''' Cached by the PackagingMaterialType property in the same way, keyed on
    ''' PackagingMaterialTypeId.
    ''' </summary>
    Private _packagingMaterialType As PackagingMaterialType		' used to track one to one relationship

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Column names as the database spells them. The values, not the constant names, reach SQL, so
    ''' Id and PackagingMaterialId resolve to the same column and GstApplicable resolves to
    ''' GSTApplicable.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PackagingMaterialId"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const PackagingMaterialCode As String = "PackagingMaterialCode"
        Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"
        Public Const PackagingMaterialSupplierId As String = "PackagingMaterialSupplierId"
        Public Const CostPerItem As String = "CostPerItem"
        Public Const ThresholdQty As String = "ThresholdQty"
        Public Const DeductDecimalQty As String = "DeductDecimalQty"
        Public Const PalletMaterial As String = "PalletMaterial"
        Public Const TrackInventory As String = "TrackInventory"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const InvoiceChargeRate As String = "InvoiceChargeRate"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const ReusableInventory As String = "ReusableInventory"
        Public Const HireageItem As String = "HireageItem"
        Public Const ExcludeFromSummaries As String = "ExcludeFromSummaries"
        Public Const PackagingMaterialTypeId As String = "PackagingMaterialTypeId"
        Public Const ProposedRate As String = "ProposedRate"
        Public Const IncludeInStockTakeReport As String = "IncludeInStockTakeReport"
        Public Const AccountingCode As String = "AccountingCode"
        Public Const AccountingDescription As String = "AccountingDescription"
        Public Const AccountingTaxType As String = "AccountingTaxType"
        Public Const BatchTracking As String = "BatchTracking"
        Public Const LocationTracking As String = "LocationTracking"
        ''' <summary>
        ''' Holds the same 25 columns in the same order as ToArray and mDataTableInit.
        ''' GetOpenRecordSelect returns it with no WHERE clause. The three list methods that load
        ''' full records each carry their own copy of this text, so a new column must be added there
        ''' too.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialId, PackagingMaterialCode, PackagingMaterialDescription, PackagingMaterialSupplierId, CostPerItem, ThresholdQty, DeductDecimalQty, PalletMaterial, TrackInventory, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceChargeRate, GSTApplicable, ReusableInventory, HireageItem, ExcludeFromSummaries, PackagingMaterialTypeId, ProposedRate, IncludeInStockTakeReport, AccountingCode, AccountingDescription, AccountingTaxType, BatchTracking, LocationTracking FROM [dbo].[PackagingMaterial]"
        ''' <summary>
        ''' Returns list of field names
        ''' </summary>
        ''' <returns>Returns list of field names</returns>
        ''' <remarks></remarks>
        Public Shared Function ToArray() As String()
            ' The order matters because it matches mDataTableInit, and InitDataRow and
            ' GetFieldNames both hand this array on. The first entry is written as a literal but
            ' equals PackagingMaterialId.
            Return New String() { _
              "PackagingMaterialId", _
              PackagingMaterialCode, _
              PackagingMaterialDescription, _
              PackagingMaterialSupplierId, _
              CostPerItem, _
              ThresholdQty, _
              DeductDecimalQty, _
              PalletMaterial, _
              TrackInventory, _
              DeletedDate, _
              CreatedDateTime, _
              ConcurTimeStamp, _
              InvoiceChargeRate, _
              GstApplicable, _
              ReusableInventory, _
              HireageItem, _
              ExcludeFromSummaries, _
              PackagingMaterialTypeId, _
              ProposedRate, _
              IncludeInStockTakeReport, _
              AccountingCode, _
              AccountingDescription, _
              AccountingTaxType, _
              BatchTracking, _
              LocationTracking}
        End Function
    End Class	'end of class FieldNames

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored row has a different version.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Only the local branch of ListAsDataTable uses this, with LIST_SQL_ORDER_BY appended. That
    ''' list therefore shows the id plus the code and description under spaced column headers,
    ''' sorted by description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackagingMaterialId, PackagingMaterialCode As [Packaging Material Code], PackagingMaterialDescription As [Packaging Material Description] FROM [dbo].[PackagingMaterial]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackagingMaterialDescription"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' ToString and UniqueDescription both come down to the code, which the property setter has
        ' already trimmed.
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The result is the code alone. For a code set through the property as " AB12 ", this
            ' returns "AB12".
            Dim s As New System.Text.StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(PackagingMaterialCode)
            Return s.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            ' A literal property name rather than a FieldNames constant. It names the same member
            ' that OpenRecordByPackagingMaterialCode and RecordExistsForPackagingMaterialCode
            ' search on.
            Return "PackagingMaterialCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.PackagingMaterialId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            ' List controls bind their value to the id column and their text to the description
            ' column named by DisplayMember.
            Return FieldNames.PackagingMaterialId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated  ' Do not call any other objects
        End Get
    End Property

    Public Overrides Property ID As Object
        Get
            ' A DBNull id reads as 0. OpenRecord rejects 0 as an unspecified id, and the
            ' child-list properties query with it.
            Return If(IsDBNull(mDataRow(FieldNames.PackagingMaterialId)), 0, mDataRow(FieldNames.PackagingMaterialId))
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, so the getter above then reports 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.PackagingMaterialId) = DBNull.Value
            Else
                mDataRow(FieldNames.PackagingMaterialId) = Value
            End If
        End Set
    End Property
    '		Class Field:	 (nvarchar) Code
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialCode)>
    <StringLength(20)>
    <Required(ErrorMessage:="Code is required")> _
    Public Property PackagingMaterialCode As String
        Get
            ' Returns the stored Object converted to String. A row from AddNew starts with the
            ' column default "", not DBNull.
            Return mDataRow(FieldNames.PackagingMaterialCode)
        End Get
        Set(ByVal value As String)
            ' Trim keeps stray spaces out of the code uniqueness check in
            ' ValidateRecordUsingDatabase. Trim(Nothing) gives "", which ValidateRecord then
            ' rejects as an empty code.
            mDataRow(FieldNames.PackagingMaterialCode) = Trim(value)
        End Set
    End Property
    '		Class Field:	 (nvarchar) Name
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialDescription)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")> _
    Public Property PackagingMaterialDescription As String
        Get
            Return mDataRow(FieldNames.PackagingMaterialDescription)
        End Get
        Set(ByVal value As String)
            ' Trimmed as for the code, so a description made only of spaces is stored as "" and
            ' fails ValidateRecord.
            mDataRow(FieldNames.PackagingMaterialDescription) = Trim(value)
        End Set
    End Property
    '		Class Field:	 (int) Externally Managed - do not set here
    <DisplayName("Supplier")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialSupplierId)>
    <Required(ErrorMessage:="Supplier is required")> _
    <UIHint("DDLPackagingMaterialSuppliers")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PackagingMaterialSupplierId As Integer
        Get
            ' Reads -1 for a record started by AddNew, because mDataTableInit gives this column
            ' that default.
            Return mDataRow(FieldNames.PackagingMaterialSupplierId)
        End Get
        Set(ByVal value As Integer)
            ' Changing this value makes the next read of PackagingMaterialSupplier reopen the
            ' cached supplier, because that property compares the two ids on every read.
            mDataRow(FieldNames.PackagingMaterialSupplierId) = value
        End Set
    End Property

    ''' <summary>
    ''' Opens the supplier row named by PackagingMaterialSupplierId on first use, in this object's
    ''' transaction, and keeps it in _packagingMaterialSupplier. Repeated reads with an unchanged id
    ''' hand back the same object without opening it again.
    ''' </summary>
    Public ReadOnly Property PackagingMaterialSupplier() As PackagingMaterialSupplier
        Get
            ' implement data access code as required for tracking relationship between packagingmaterial and packagingmaterialsupplier

            ' First, create the object used to hold the record 
            ' from the related database table (packagingmaterialsupplier)
            ' using an if statement to ensure that you do not re-create it everytime!
            If _packagingMaterialSupplier Is Nothing Then
                ' The first read builds the cache object and starts it as a blank record before
                ' any ids are compared.
                _packagingMaterialSupplier = New PackagingMaterialSupplier(mSysArgs, mDbTransaction)
                _packagingMaterialSupplier.AddNew()
            End If

            ' Now, if the record containing the data from the related table
            ' (packagingmaterialsupplier) is not the same as the record which should be open,
            ' open the record here:
            'If the required record id is -1, then add.. 
            With _packagingMaterialSupplier

                ' Example: the cache holds supplier 5 and PackagingMaterialSupplierId is now 8.
                ' The ids differ, so supplier 8 is opened. With -1, the default of a new material,
                ' the cached object is reset by AddNew instead of queried.
                If CInt(.ID) <> PackagingMaterialSupplierId Then
                    If PackagingMaterialSupplierId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(PackagingMaterialSupplierId)
                        If (r.Result <> IMethodResult.MethodResultStatus.Successful) Then
                            ' Clearing the cache before throwing makes the next read start again
                            ' from a new object instead of reusing this one.
                            _packagingMaterialSupplier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If

            End With

            ' Finally, return the record to the calling code: 
            Return _packagingMaterialSupplier
        End Get
    End Property
    '		Class Field:	 (money) Supplier Cost Per Item in Dollars
    <DisplayName("Cost Per Item")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CostPerItem)>
    <StringLength(12)>
    <Required(ErrorMessage:="Cost Per Item is required")> _
    Public Property CostPerItem As Decimal
        Get
            ' mDataTableInit defaults this column to 0, so a row from AddNew reads 0 here rather
            ' than failing a DBNull conversion.
            Return mDataRow(FieldNames.CostPerItem)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(FieldNames.CostPerItem) = value
        End Set
    End Property
    '		Class Field:	 (money) How long before you want to get a warning message that you are about to run out?
    <DisplayName("Threshold Qty")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ThresholdQty)>
    <StringLength(12)>
    <Required(ErrorMessage:="Threshold Qty is required")> _
    Public Property ThresholdQty As Decimal
        Get
            Return mDataRow(FieldNames.ThresholdQty)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(FieldNames.ThresholdQty) = value
        End Set
    End Property
    '		Class Field:	 (bit) For things like salt, which is sold by grams, but in your packrun, you only deduceted 250gr instead of 1.5kg
    <DisplayName("Deduct Decimal Qty")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeductDecimalQty)>
    <UIHint("CheckBox")> _
    Public Property DeductDecimalQty As Boolean
        Get
            Return mDataRow(FieldNames.DeductDecimalQty)
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.DeductDecimalQty) = value
        End Set
    End Property
    '		Class Field:	 (bit) For halfpallets and such (for quick references lists)
    <DisplayName("Pallet Material")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PalletMaterial)>
    <UIHint("CheckBox")> _
    Public Property PalletMaterial As Boolean
        Get
            Return mDataRow(FieldNames.PalletMaterial)
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.PalletMaterial) = value
        End Set
    End Property
    '		Class Field:	 (bit) Track Inventory
    <DisplayName("Track Inventory")>
    <RadPropertyKey(TABLE_NAME, FieldNames.TrackInventory)>
    <UIHint("CheckBox")> _
    Public Property TrackInventory As Boolean
        Get
            Return mDataRow(FieldNames.TrackInventory)
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.TrackInventory) = value
        End Set
    End Property
    '		Class Field:	 (datetime) deletion date.  Empty Date means record is active.
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            ' Active rows hold Constants.EmptyDateValue here. DeleteRecord treats a value earlier
            ' than the server date as already deleted.
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' A Date parameter cannot hold Nothing, so value = Nothing is true for the default
            ' Date value. That value is swapped for EmptyDateValue before the deleted flag is
            ' worked out.
            If value = Nothing Then value = Constants.EmptyDateValue  'This allows null values to be supplied by the UI as params.
            ' RecordIsDeleted follows the stored date on every set: EmptyDateValue clears it and
            ' any other date sets it. ReActivateRecord relies on this when it writes
            ' EmptyDateValue before saving.
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' The column has no default, so a row without a stored value reads as Nothing, the
            ' default Date. There is no setter, so only AddNew, RecordData and loaded rows supply
            ' this value.
            Return If(IsDBNull(mDataRow(FieldNames.CreatedDateTime)), Nothing, mDataRow(FieldNames.CreatedDateTime))
        End Get
    End Property
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' DBNull becomes Nothing. After a successful save, SaveRecord replaces the value with
            ' the version read back from the database.
            Return If(IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)), Nothing, CType(mDataRow(FieldNames.ConcurTimeStamp), Byte()))
        End Get
        Set(ByVal value As Byte())
            ' SaveRecordDbCommandCreateAddParameters sends the value held here. The UPDATE's WHERE
            ' clause compares the database row against it, so an out-of-date value turns a save
            ' into a concurrency error.
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
    <DisplayName("Invoice Charge Rate")>
    <RadPropertyKey(TABLE_NAME, FieldNames.InvoiceChargeRate)>
    <StringLength(12)>
    <Required(ErrorMessage:="Invoice Charge Rate is required")> _
    Public Property InvoiceChargeRate As Decimal
        Get
            Return mDataRow(FieldNames.InvoiceChargeRate)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(FieldNames.InvoiceChargeRate) = value
        End Set
    End Property
    <DisplayName("GSTApplicable")>
    <RadPropertyKey(TABLE_NAME, FieldNames.GstApplicable)>
    <UIHint("CheckBox")> _
    Public Property GstApplicable As Boolean
        Get
            Return mDataRow(FieldNames.GstApplicable)
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.GstApplicable) = value
        End Set
    End Property
    '		Class Field:	 (bit) Is this a consumable item, returnable packaging.
    <DisplayName("Reusable Inventory")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ReusableInventory)>
    <UIHint("CheckBox")> _
    Public Property ReusableInventory As Boolean
        Get
            Return mDataRow(FieldNames.ReusableInventory)
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.ReusableInventory) = value
        End Set
    End Property
    '		Class Field:	 (bit) Is this a HireageItem
    <DisplayName("Hireage Item")>
    <RadPropertyKey(TABLE_NAME, FieldNames.HireageItem)>
    <UIHint("CheckBox")> _
    Public Property HireageItem As Boolean
        Get
            Return mDataRow(FieldNames.HireageItem)
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.HireageItem) = value
        End Set
    End Property
    '		Class Field:	 (bit) Excludes from checklist summary emails
    <DisplayName("Exclude From Summaries")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ExcludeFromSummaries)>
    <UIHint("CheckBox")> _
    Public Property ExcludeFromSummaries As Boolean
        Get
            Return mDataRow(FieldNames.ExcludeFromSummaries)
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.ExcludeFromSummaries) = value
        End Set
    End Property
    '		Class Field:	 (int) Foreign Key. Not externally managed.
    <DisplayName("Type")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialTypeId)>
    <Required(ErrorMessage:="Type is required")> _
    <UIHint("DDLPackagingMaterialTypes")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PackagingMaterialTypeId As Integer
        Get
            ' Reads -1 after AddNew because of the mDataTableInit default. The
            ' PackagingMaterialType property treats -1 as a request for a blank type.
            Return mDataRow(FieldNames.PackagingMaterialTypeId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.PackagingMaterialTypeId) = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy open-and-cache steps as PackagingMaterialSupplier, keyed on
    ''' PackagingMaterialTypeId and stored in _packagingMaterialType.
    ''' </summary>
    Public ReadOnly Property PackagingMaterialType() As PackagingMaterialType
        Get
            ' implement data access code as required for tracking relationship between packagingmaterial and packagingmaterialtype

            ' First, create the object used to hold the record 
            ' from the related database table (packagingmaterialtype)
            ' using an if statement to ensure that you do not re-create it everytime!
            If _packagingMaterialType Is Nothing Then
                _packagingMaterialType = New PackagingMaterialType(mSysArgs, mDbTransaction)
                _packagingMaterialType.AddNew()
            End If

            ' Now, if the record containing the data from the related table
            ' (packagingmaterialtype) is not the same as the record which should be open,
            ' open the record here:
            'If the required record id is -1, then add.. 
            With _packagingMaterialType

                ' Example: a record started by AddNew has type id -1, so the cached type is reset
                ' to a blank record. Set the id to 3 and the next read opens type 3. If that open
                ' fails, it throws ApplicationException carrying the opener's error message.
                If CInt(.ID) <> PackagingMaterialTypeId Then
                    If PackagingMaterialTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(PackagingMaterialTypeId)
                        If (r.Result <> IMethodResult.MethodResultStatus.Successful) Then
                            _packagingMaterialType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If

            End With

            ' Finally, return the record to the calling code: 
            Return _packagingMaterialType
        End Get
    End Property
    <DisplayName("Proposed Rate")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProposedRate)>
    <StringLength(12)>
    <Required(ErrorMessage:="Proposed Rate is required")> _
    Public Property ProposedRate As Decimal
        Get
            Return mDataRow(FieldNames.ProposedRate)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(FieldNames.ProposedRate) = value
        End Set
    End Property
    '		Class Field:	 (bit) Include In Stock Take Report
    <DisplayName("Include In Stock Take Report")>
    <RadPropertyKey(TABLE_NAME, FieldNames.IncludeInStockTakeReport)>
    <UIHint("CheckBox")> _
    Public Property IncludeInStockTakeReport As Boolean
        Get
            Return mDataRow(FieldNames.IncludeInStockTakeReport)
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.IncludeInStockTakeReport) = value
        End Set
    End Property
    <DisplayName("Accounting Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.AccountingCode)>
    <StringLength(100)>
    <Required(ErrorMessage:="Accounting Code is required")> _
    Public Property AccountingCode As String
        Get
            Return mDataRow(FieldNames.AccountingCode)
        End Get
        Set(ByVal value As String)
            ' The accounting strings are trimmed on set like the code and description, so Nothing
            ' is stored as "".
            mDataRow(FieldNames.AccountingCode) = Trim(value)
        End Set
    End Property
    <DisplayName("Accounting Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.AccountingDescription)>
    <StringLength(100)>
    <Required(ErrorMessage:="Accounting Description is required")> _
    Public Property AccountingDescription As String
        Get
            Return mDataRow(FieldNames.AccountingDescription)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.AccountingDescription) = Trim(value)
        End Set
    End Property
    <DisplayName("Accounting Tax Type")>
    <RadPropertyKey(TABLE_NAME, FieldNames.AccountingTaxType)>
    <StringLength(20)>
    <Required(ErrorMessage:="Accounting Tax Type is required")> _
    Public Property AccountingTaxType As String
        Get
            Return mDataRow(FieldNames.AccountingTaxType)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.AccountingTaxType) = Trim(value)
        End Set
    End Property
    '		Class Field:	 (bit) Batch Code Tracking
    <DisplayName("Batch Tracking")>
    <RadPropertyKey(TABLE_NAME, FieldNames.BatchTracking)>
    <UIHint("CheckBox")> _
    Public Property BatchTracking As Boolean
        Get
            Return mDataRow(FieldNames.BatchTracking)
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.BatchTracking) = value
        End Set
    End Property
    '		Class Field:	 (bit) Location Tracking
    <DisplayName("Location Tracking")>
    <RadPropertyKey(TABLE_NAME, FieldNames.LocationTracking)>
    <UIHint("CheckBox")> _
    Public Property LocationTracking As Boolean
        Get
            Return mDataRow(FieldNames.LocationTracking)
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.LocationTracking) = value
        End Set
    End Property


    '		Child Relationship:	 DespatchPackagingMaterialSummary  ( PackagingMaterialId )
    Public ReadOnly Property DespatchPackagingMaterialSummarys() As List(Of DespatchPackagingMaterialSummary)
        Get
            ' Each read builds a new reader in this object's transaction and runs a fresh lookup
            ' keyed on CInt(ID), and nothing is cached. The second argument is this record's
            ' CreatedDateTime, placed where this class's own ByX methods take the lower bound for
            ' DeletedDate.
            Dim reader As New DespatchPackagingMaterialSummary(mSysArgs, mDbTransaction)
            Return reader.ListAsDespatchPackagingMaterialSummarysByPackagingMaterialId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    '		Child Relationship:	 HandlingUnit  ( PackagingMaterialId )
    Public ReadOnly Property HandlingUnits() As List(Of HandlingUnit)
        Get
            ' Uses the same steps for handling units. For an unsaved record CInt(ID) is 0, so the
            ' lookup then runs with id 0.
            Dim reader As New HandlingUnit(mSysArgs, mDbTransaction)
            Return reader.ListAsHandlingUnitsByPackagingMaterialId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    '		Child Relationship:	 InwardsReceiptPackagaingMaterialSummary  ( PackagingMaterialId )
    Public ReadOnly Property InwardsReceiptPackagaingMaterialSummarys() As List(Of InwardsReceiptPackagaingMaterialSummary)
        Get
            Dim reader As New InwardsReceiptPackagaingMaterialSummary(mSysArgs, mDbTransaction)
            Return reader.ListAsInwardsReceiptPackagaingMaterialSummarysByPackagingMaterialId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    '		Child Relationship:	 PackagingMaterialInventory  ( PackagingMaterialId )
    Public ReadOnly Property PackagingMaterialInventorys() As List(Of PackagingMaterialInventory)
        Get
            ' PackagingMaterialInventory is also one of the kinds that DeleteRecordOK counts and
            ' ReActivateChildRecords restores.
            Dim reader As New PackagingMaterialInventory(mSysArgs, mDbTransaction)
            Return reader.ListAsPackagingMaterialInventorysByPackagingMaterialId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    '		Child Relationship:	 PackagingMaterialReceiptMaterial  ( PackagingMaterialId )
    Public ReadOnly Property PackagingMaterialReceiptMaterials() As List(Of PackagingMaterialReceiptMaterial)
        Get
            Dim reader As New PackagingMaterialReceiptMaterial(mSysArgs, mDbTransaction)
            Return reader.ListAsPackagingMaterialReceiptMaterialsByPackagingMaterialId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    '		Child Relationship:	 PackagingMaterialSetMaterial  ( PackagingMaterialId )
    Public ReadOnly Property PackagingMaterialSetMaterials() As List(Of PackagingMaterialSetMaterial)
        Get
            Dim reader As New PackagingMaterialSetMaterial(mSysArgs, mDbTransaction)
            Return reader.ListAsPackagingMaterialSetMaterialsByPackagingMaterialId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    '		Child Relationship:	 PackagingMaterialToPackagingMaterialSupplier  ( PackagingMaterialId )
    Public ReadOnly Property PackagingMaterialToPackagingMaterialSuppliers() As List(Of PackagingMaterialToPackagingMaterialSupplier)
        Get
            Dim reader As New PackagingMaterialToPackagingMaterialSupplier(mSysArgs, mDbTransaction)
            Return reader.ListAsPackagingMaterialToPackagingMaterialSuppliersByPackagingMaterialId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    '		Child Relationship:	 PackagingMaterialToPackagingTag  ( PackagingMaterialId )
    Public ReadOnly Property PackagingMaterialToPackagingTags() As List(Of PackagingMaterialToPackagingTag)
        Get
            Dim reader As New PackagingMaterialToPackagingTag(mSysArgs, mDbTransaction)
            Return reader.ListAsPackagingMaterialToPackagingTagsByPackagingMaterialId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    '		Child Relationship:	 PackagingPurchaseOrdersToPackagingMaterial  ( PackagingMaterialId )
    Public ReadOnly Property PackagingPurchaseOrdersToPackagingMaterials() As List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Get
            Dim reader As New PackagingPurchaseOrdersToPackagingMaterial(mSysArgs, mDbTransaction)
            Return reader.ListAsPackagingPurchaseOrdersToPackagingMaterialsByPackagingMaterialId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    '		Child Relationship:	 PackrunInvoicePackagingLine  ( PackagingMaterialId )
    Public ReadOnly Property PackrunInvoicePackagingLines() As List(Of PackrunInvoicePackagingLine)
        Get
            Dim reader As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
            Return reader.ListAsPackrunInvoicePackagingLinesByPackagingMaterialId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    '		Child Relationship:	 PackrunPackagingMaterialUsage  ( PackagingMaterialId )
    Public ReadOnly Property PackrunPackagingMaterialUsages() As List(Of PackrunPackagingMaterialUsage)
        Get
            Dim reader As New PackrunPackagingMaterialUsage(mSysArgs, mDbTransaction)
            Return reader.ListAsPackrunPackagingMaterialUsagesByPackagingMaterialId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    '		Child Relationship:	 PalletType  ( PackagingMaterialId )
    Public ReadOnly Property PalletTypes() As List(Of PalletType)
        Get
            ' PalletType rows are counted by DeleteRecordOK, removed by DeleteChildren, restored
            ' by ReActivateChildRecords and checked by IsPalletOrUnitMaterial.
            Dim reader As New PalletType(mSysArgs, mDbTransaction)
            Return reader.ListAsPalletTypesByPackagingMaterialId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    '		Child Relationship:	 TransPackagingMaterialInventory  ( PackagingMaterialId )
    Public ReadOnly Property TransPackagingMaterialInventorys() As List(Of TransPackagingMaterialInventory)
        Get
            ' TransPackagingMaterialInventory is not counted by DeleteRecordOK, so its rows do not
            ' block a delete, and DeleteChildren removes them first.
            Dim reader As New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
            Return reader.ListAsTransPackagingMaterialInventorysByPackagingMaterialId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Resets this object to an unsaved record. mbIsNew makes the next save an INSERT, OldId 0
    ''' clears the id an UPDATE would target, and CreateDataRow supplies a row carrying the
    ''' mDataTableInit defaults. Cached supplier and type objects are left in place, and their
    ''' properties compare ids again on the next read.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' place any defaults here
        mDataRow(FieldNames.CreatedDateTime) = Date.Now()
        ' Written straight into the row rather than through the DeletedDate setter, so
        ' RecordIsDeleted keeps the False set above. CreatedDateTime is filled just before because
        ' its column has no default.
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: the id becomes 0 and mbIsNew is set, so the
    ''' next SaveRecord inserts a new row with every other field unchanged. Because the code is
    ''' copied too, ValidateRecordUsingDatabase finds the original under the same code and rejects
    ''' the copy until the code is changed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PackagingMaterialId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no id and gives False without a query. Nothing passes this test, and CInt
        ' turns it into 0.
        If IsDBNull(value) Then Return False

        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .ClearFilterParameters()
            ' ClearFilterParameters runs first, so the check is made on this id condition alone.
            .Id("=") = CInt(value)
        End With

        Return RecordExists(filterargs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim reader As New PackagingMaterial(mSysArgs, mDbTransaction)
        ' A throwaway PackagingMaterial supplies an empty row from its own table, and
        ' FieldNames.ToArray gives the columns that the base overload works through.
        InitDataRow(dataRow, reader.mDataTable.NewRow(), FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        ' Delegates to the base generic lookup with Integer as the id type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An id of 0, which is also what CInt makes of Nothing, is refused with InvalidId before
        ' any query. A DBNull argument makes CInt throw instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidId, "Unable to open record where Id has not been specified.")
        End If

        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        ' Hands the id-only filter to OpenRecordByFilterArguments, which this class passes
        ' straight to the base.
        Return OpenRecordByFilterArguments(filterargs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Function OpenRecordByPackagingMaterialCode(packagingMaterialCode As String) As IMethodResult
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .ClearFilterParameters()
            ' The code is compared with "=" exactly as given, without the Trim the property setter
            ' applies, so " AB12" with a leading space does not match a stored "AB12".
            .PackagingMaterialCode("=") = packagingMaterialCode
        End With
        Return OpenRecordByFilterArguments(filterargs)
    End Function

    Public Function RecordExistsForPackagingMaterialCode(packagingMaterialCode As String) As Boolean
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .ClearFilterParameters()
            .PackagingMaterialCode("=") = packagingMaterialCode
        End With
        ' Unlike ValidateRecordUsingDatabase, this does not leave out the current record's id, so
        ' it also reports True for the record's own code.
        Return RecordExists(filterargs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' Returns a MethodResult instead of throwing, so validation errors, a concurrency miss and any
    ''' exception during the write all come back as results. The action is fixed from mbIsNew before
    ''' anything is written, so the audit and the broadcast describe the kind of write that was
    ''' attempted.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim soapResult As IMethodResult
        Dim rsltStatus As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Inserted
        Else
            action = IObjectEvents.zalbeRexAction.Updated
        End If

        Select Case mSysArgs.ClientType
            ' Remote clients skip local validation and SQL. The provider's error text reaches the
            ' result through the ErrorMessage argument, and a broadcast is sent only when the
            ' provider reports success.
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Wcf
                Dim rsltObjectType As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rsltObjectType.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If

                    rsltObjectType.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rsltObjectType.Result = IMethodResult.MethodResultStatus.Exception
                End If
                soapResult = rsltObjectType ' MethodResult created on local (isolated) stack above
            Case Else
                '==========================================================/
                '== Step 2: Only perform SQL based validation if         */
                '== non-SQL based validation was successful.            */
                ReOpenRequired = False
                ' ReOpenRequired was cleared just above and is set again only by a concurrency
                ' miss below. The field checks and the database checks add to one list, and any
                ' entry at all returns before a command is built.
                Dim lstVRR As List(Of IValidateRecordResult) = ValidateRecord()
                ' This also runs IsTimeStampCurrent, so a stale version is normally reported here
                ' as a ConcurTimeStamp validation error. The UPDATE's WHERE clause catches a
                ' change made between this check and the write itself.
                ValidateRecordUsingDatabase(lstVRR)

                If lstVRR.Count > 0 Then
                    ' The result wraps the whole list, so every failing field can be reported at
                    ' once.
                    soapResult = New MethodResult(lstVRR)
                    Return soapResult
                End If

                '==========================================================/
                '== Save (mSysArgs and mDbTransaction are module level variables.) */
                If HasChanges = False Then
                    ' With no changes the call succeeds without touching the database, and without
                    ' an audit entry or a broadcast.
                    soapResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Else
                    Try
                        ' mbIsNew chooses between INSERT and UPDATE, and it also chooses the
                        ' matching direction of the timestamp parameter.
                        Dim myDbComm As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        Dim nRows As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbComm)
                        If nRows = 0 Then
                            ' The command will look like this:
                            'UPDATE [dbo].[PackagingMaterial] SET
                            'PackagingMaterialCode = @PackagingMaterialCode
                            '..
                            '..
                            'WHERE PackagingMaterialId = @WhereId AND [ConcurTimeStamp] = @ConcurTimeStamp
                            '..and the reason its failed is because there was no record matching this ID and Timestamp.
                            ReOpenRequired = True
                            ' Returning here leaves mbIsNew, OldId and the row's pending changes
                            ' as they were, so the caller can reload and try again.
                            soapResult = New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                            Return soapResult
                        End If

                        ' Set record identity fields to DataRow once the record is saved.
                        If mbIsNew Then
                            ' The identity read by SCOPE_IDENTITY in the INSERT batch arrives in
                            ' the ReturnId output parameter and becomes the row's id. Updates
                            ' leave the id unchanged.
                            mDataRow(FieldNames.PackagingMaterialId) = CInt(mDb.GetParameterValue(myDbComm, "ReturnId"))
                        End If

                        'NB. ConcurTimeStamp value is held in mDataRow (by reference). The stuff below is a diagnostic tool to track any changes in the 
                        'ConcurTimeStamp value that may occur due to logic in this class. Setting 'ReturnConcurTimeStampValue' true so the stored
                        'procedure will include this value in the select statement auto-generated by the class creator.
                        Const ReturnConcurTimeStampValue As Boolean = True
                        ' FieldNames.ConcurTimeStamp is never empty, so with the constant set to
                        ' True the new row version is always copied back. Without that copy, the
                        ' next UPDATE would compare against the old version, match no row and
                        ' report a concurrency error.
                        If ReturnConcurTimeStampValue AndAlso FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbComm, "ConcurTimeStamp")
                        End If

                        ' The audit runs before AcceptChanges, while mDataRow still holds both its
                        ' original and its proposed values.
                        SaveRecordAudit(action)

                        ' AcceptChanges makes the saved values the row's new original values.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(action, ID)
                        End If

                        ' OldId follows the saved id, so the next UPDATE's WhereId points at this
                        ' row. Setting mbIsNew to False makes that next save an UPDATE.
                        OldId = ID
                        mbIsNew = False

                        rsltStatus.Result = IMethodResult.MethodResultStatus.Successful
                    Catch ex As Exception
                        ' Any exception becomes an error result titled for this class. The flag
                        ' updates above are not reached, so mbIsNew and OldId keep their earlier
                        ' values.
                        rsltStatus = New MethodResult("Error Saving Packaging Material", ex)
                    End Try

                    soapResult = rsltStatus
                End If
        End Select
        Return soapResult
    End Function
    ''' <summary>
    ''' Remote clients pass the whole call to the provider. Locally, each checked id without a row
    ''' leads to AddNew and a save, and each unchecked id with a row is deleted. The first failing
    ''' save or delete ends the call and its result is returned.
    ''' </summary>
    Public Overrides Function SaveCheckedListData( _
   ByVal datObject As IDataObject, _
   ByVal parentObjectTypeName As String, _
   ByVal parentId As Object, _
   ByVal checkedValues() As Object, _
   ByVal unCheckedValues() As Object, _
   ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Wcf
                Dim rslt As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData( _
                   Me, _
                   parentObjectTypeName, _
                   parentId, _
                   checkedValues, _
                   unCheckedValues, _
                   optionalArgument, _
                   rslt.ErrorMessage) = True Then
                    rslt.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rslt.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return rslt
            Case Else
                Dim intparentId As Integer = CInt(parentId)

                ' One filter object is reused by both loops. ClearFilterParameters before each id
                ' stops the previous id's condition from piling up. Neither array may be Nothing,
                ' since both loops read Length.
                Dim filterArgs As New PackagingMaterial.FilterArguments
                For i As Integer = 0 To checkedValues.Length - 1
                    Dim intCheckedValue As Integer = CInt(checkedValues(i))

                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = intCheckedValue
                    End With
                    If RecordExists(filterArgs) = False Then
                        ' AddNew replaces whatever record this object held with a fresh row, and
                        ' these saves do not broadcast events.
                        AddNew()
                        Dim saveResult As IMethodResult = SaveRecord(False)
                        If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return saveResult
                        End If
                    End If
                Next

                For i As Integer = 0 To unCheckedValues.Length - 1
                    Dim intCheckedValue As Integer = CInt(unCheckedValues(i))

                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = intCheckedValue
                    End With
                    If RecordExists(filterArgs) Then
                        ' EnforceDelete is set before the delete and stays set on this object
                        ' after the call.
                        EnforceDelete = True
                        ' Events are not broadcast for these deletes, and warnings are ignored.
                        Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                        If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return deleteResult
                        End If
                    End If
                Next

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select

    End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' SaveRecord calls this with mbIsNew as bIsInsert, so the command text and the timestamp
    ''' parameter direction both come from the same flag.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then myDbCommand = CreateInsertDbCommand(myDb) Else myDbCommand = CreateUpdateDbCommand(myDb)
        ' Parameters are added once the command exists, because they attach to that command
        ' object.
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQL As New System.Text.StringBuilder

        ' The column list and the VALUES list must stay in the same order. The id, CreatedDateTime
        ' and ConcurTimeStamp columns are not among the columns this statement writes.
        strSQL.Append("INSERT INTO [dbo].[PackagingMaterial](")
        strSQL.Append(FieldNames.PackagingMaterialCode)
        strSQL.Append(", " & FieldNames.PackagingMaterialDescription)
        strSQL.Append(", " & FieldNames.PackagingMaterialSupplierId)
        strSQL.Append(", " & FieldNames.CostPerItem)
        strSQL.Append(", " & FieldNames.ThresholdQty)
        strSQL.Append(", " & FieldNames.DeductDecimalQty)
        strSQL.Append(", " & FieldNames.PalletMaterial)
        strSQL.Append(", " & FieldNames.TrackInventory)
        strSQL.Append(", " & FieldNames.DeletedDate)
        strSQL.Append(", " & FieldNames.InvoiceChargeRate)
        strSQL.Append(", " & FieldNames.GstApplicable)
        strSQL.Append(", " & FieldNames.ReusableInventory)
        strSQL.Append(", " & FieldNames.HireageItem)
        strSQL.Append(", " & FieldNames.ExcludeFromSummaries)
        strSQL.Append(", " & FieldNames.PackagingMaterialTypeId)
        strSQL.Append(", " & FieldNames.ProposedRate)
        strSQL.Append(", " & FieldNames.IncludeInStockTakeReport)
        strSQL.Append(", " & FieldNames.AccountingCode)
        strSQL.Append(", " & FieldNames.AccountingDescription)
        strSQL.Append(", " & FieldNames.AccountingTaxType)
        strSQL.Append(", " & FieldNames.BatchTracking)
        strSQL.Append(", " & FieldNames.LocationTracking)
        strSQL.Append(") VALUES(")
        strSQL.Append(" @" & FieldNames.PackagingMaterialCode)
        strSQL.Append(", @" & FieldNames.PackagingMaterialDescription)
        strSQL.Append(", @" & FieldNames.PackagingMaterialSupplierId)
        strSQL.Append(", @" & FieldNames.CostPerItem)
        strSQL.Append(", @" & FieldNames.ThresholdQty)
        strSQL.Append(", @" & FieldNames.DeductDecimalQty)
        strSQL.Append(", @" & FieldNames.PalletMaterial)
        strSQL.Append(", @" & FieldNames.TrackInventory)
        strSQL.Append(", @" & FieldNames.DeletedDate)
        strSQL.Append(", @" & FieldNames.InvoiceChargeRate)
        strSQL.Append(", @" & FieldNames.GstApplicable)
        strSQL.Append(", @" & FieldNames.ReusableInventory)
        strSQL.Append(", @" & FieldNames.HireageItem)
        strSQL.Append(", @" & FieldNames.ExcludeFromSummaries)
        strSQL.Append(", @" & FieldNames.PackagingMaterialTypeId)
        strSQL.Append(", @" & FieldNames.ProposedRate)
        strSQL.Append(", @" & FieldNames.IncludeInStockTakeReport)
        strSQL.Append(", @" & FieldNames.AccountingCode)
        strSQL.Append(", @" & FieldNames.AccountingDescription)
        strSQL.Append(", @" & FieldNames.AccountingTaxType)
        strSQL.Append(", @" & FieldNames.BatchTracking)
        strSQL.Append(", @" & FieldNames.LocationTracking)
        ' In the same batch, SCOPE_IDENTITY reads the id made in this scope, so identities created
        ' by other statements, such as triggers, are not picked up. The new row's version is read
        ' into @ConcurTimeStamp, and both values return through the output parameters.
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterial] WHERE PackagingMaterialId= SCOPE_IDENTITY()")

        ' Only the SQL text is built here, and all parameters are added later by
        ' SaveRecordDbCommandCreateAddParameters.
        Return myDb.GetSqlStringCommand(strSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQL As New System.Text.StringBuilder

        strSQL.Append("UPDATE [dbo].[PackagingMaterial] SET ")
        ' SaveRecordUpdateSQLGet from the base class supplies the SET list.
        strSQL.Append(SaveRecordUpdateSQLGet())
        ' Matching on the old timestamp as well as the id is what turns a concurrent change into
        ' zero affected rows, which SaveRecord reports as ConcurrencyError.
        strSQL.Append(" WHERE PackagingMaterialId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' @ReturnId gets the unchanged id and @ConcurTimeStamp gets the row's version after the
        ' update, so both output parameters are filled the same way as after an INSERT.
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterial] WHERE PackagingMaterialId=@WhereId")

        Dim myDbComm As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString())
        ' WhereId is OldId rather than ID, so the row targeted is the one last loaded or saved
        ' even if the id in mDataRow has changed since.
        myDb.AddInParameter(myDbComm, "WhereId", DbType.Int32, OldId)

        Return myDbComm
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Values come from the properties, so strings go in already trimmed. Each column named in
        ' the INSERT gets a parameter with that column's name.
        myDb.AddInParameter(myDbCommand, "" & FieldNames.PackagingMaterialCode, DbType.String, PackagingMaterialCode)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.PackagingMaterialDescription, DbType.String, PackagingMaterialDescription)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.PackagingMaterialSupplierId, DbType.Int32, PackagingMaterialSupplierId)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.CostPerItem, DbType.Decimal, CostPerItem)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.ThresholdQty, DbType.Decimal, ThresholdQty)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.DeductDecimalQty, DbType.Boolean, DeductDecimalQty)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.PalletMaterial, DbType.Boolean, PalletMaterial)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.TrackInventory, DbType.Boolean, TrackInventory)
        ' DeletedDate is sent as stored, which is EmptyDateValue for an active record.
        myDb.AddInParameter(myDbCommand, "" & FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.InvoiceChargeRate, DbType.Decimal, InvoiceChargeRate)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.GstApplicable, DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.ReusableInventory, DbType.Boolean, ReusableInventory)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.HireageItem, DbType.Boolean, HireageItem)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.ExcludeFromSummaries, DbType.Boolean, ExcludeFromSummaries)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.PackagingMaterialTypeId, DbType.Int32, PackagingMaterialTypeId)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.ProposedRate, DbType.Decimal, ProposedRate)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.IncludeInStockTakeReport, DbType.Boolean, IncludeInStockTakeReport)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.AccountingCode, DbType.String, AccountingCode)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.AccountingDescription, DbType.String, AccountingDescription)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.AccountingTaxType, DbType.String, AccountingTaxType)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.BatchTracking, DbType.Boolean, BatchTracking)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.LocationTracking, DbType.Boolean, LocationTracking)

        Dim prmTimeStamp As System.Data.SqlClient.SqlParameter
        ' The timestamp parameter is added through SqlCommand directly, so the command must be a
        ' SqlClient command or the cast throws InvalidCastException.
        prmTimeStamp = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        ' An insert has no version yet, so the parameter only carries the new value out. On update
        ' it carries the loaded version in for the WHERE clause and the new version back out.
        If bIsInsert Then
            prmTimeStamp.Direction = ParameterDirection.Output
        Else
            prmTimeStamp.Direction = ParameterDirection.InputOutput
            prmTimeStamp.Value = ConcurTimeStamp
        End If

        ' Both the INSERT batch and the UPDATE batch fill ReturnId, and SaveRecord reads it only
        ' after inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Adds two database-backed checks to the list that ValidateRecord returned: a duplicate code
    ''' and a stale row version.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New PackagingMaterial.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .PackagingMaterialCode("=") = PackagingMaterialCode
            ' Id "<>" keeps the record from clashing with itself. A new record has id 0, so any
            ' row with the same code counts. Example: saving id 7 with code BOX1 while id 12 holds
            ' BOX1 gives a count of 1 and the error below.
            .Id("<>") = CInt(ID)
        End With

        If RecordCount(filterArgs) > 0 _
          Then errors.Add(New ValidateRecordResult(FieldNames.PackagingMaterialCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        ' IsTimeStampCurrent compares by OldId, so a record whose stored version changed after it
        ' was loaded gets the shared ConcurrencyErrorMessage on the ConcurTimeStamp field.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True ' Table has no ConcurTimeStamp field
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .ClearFilterParameters()
            ' OldId, not ID, names the row to compare, matching the WhereId that the UPDATE will
            ' use.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterargs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) is true only for a boxed Integer zero. A Long or String zero goes on to
        ' the later steps, and Nothing throws NullReferenceException here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidId, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.PackagingMaterialId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            ' Remote clients get the whole delete from the provider, which receives ignoreWarnings
            ' and EnforceDelete. The event is broadcast here only when the provider reports
            ' success.
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Wcf
                Dim rsltObjectType As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rsltObjectType.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If

                    rsltObjectType.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rsltObjectType.Result = IMethodResult.MethodResultStatus.Exception
                End If

                Return rsltObjectType
            Case Else
                Dim lstrdatDeleted As Date

                Try
                    ' Opening loads the target into this object and replaces any record it held,
                    ' so the DeletedDate read next belongs to the target.
                    Dim result As IMethodResult = OpenRecord(value)

                    'Test to see if the record has already been marked as deleted.
                    'If the dates do not match, then we know that the record has been marked as deleted: */
                    lstrdatDeleted = DeletedDate

                    ' A DeletedDate earlier than the server date counts as already deleted. Unless
                    ' EnforceDelete is set, the call then ends in success with nothing changed.
                    ' The comparison uses the server date, not the local clock.
                    If (lstrdatDeleted < mSysArgs.GetServerDate(mDbTransaction)) And (EnforceDelete = False) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                    ' Passing True means warnings never block this path, and only the reference
                    ' counts in DeleteRecordOK can.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    'Now delete all records with relationships to this record first..
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    Dim filterargs As New PackagingMaterial.FilterArguments
                    With filterargs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' CreateDeleteDbCommand builds the statement from the id-only filter. It runs
                    ' inside mDbTransaction, like the child deletes before it.
                    Using deleteCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterargs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCmd)
                    End Using

                    RecordIsDeleted = True

                    ' The audit and the broadcast come only after the statement ran without an
                    ' exception.
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    Select Case True
                        ' SqlExceptions with this Number are reported through the foreign-key
                        ' constraint message. Every other exception gets the generic delete text.
                        Case TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        Case Else
                            Return New MethodResult("Error Deleting 'Packaging Material' Record: " & ex.Message, ex)
                    End Select
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Counts rows that still point at the material in eleven child tables, passing Date.Now as
    ''' each count's date argument. Each non-zero count adds one line to ErrorMessage. The result
    ''' starts as InvalidId, so any collected message comes back with that status.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim strTheseItemsName As String = ""
        Dim rsltDeleteOK As New MethodResult(IMethodResult.MethodResultStatus.InvalidId)
        Dim objNextLevelDown As Torvovia.Core.BaseBusinessClass
        Dim lngRecCount As Integer

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Wcf
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rsltDeleteOK.ErrorMessage, rsltDeleteOK.WarningMessage, ignoreWarnings) Then
                    rsltDeleteOK.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rsltDeleteOK.Result = IMethodResult.MethodResultStatus.InvalidId
                End If

                Return rsltDeleteOK
            Case Else
                strTheseItemsName = Me.ClassNameAsWords
                objNextLevelDown = New DespatchPackagingMaterialSummary(mSysArgs, mDbTransaction)
                ' strTheseItemsName is this object's ClassNameAsWords, which NewCommon sets to
                ' "Packaging Material". Example: 3 matching rows add "Packaging Material is
                ' currently assigned to 3 ", then that reader's ClassNameAsWords, then "
                ' record(s), cannot delete" and a line break.
                lngRecCount = CType(objNextLevelDown, DespatchPackagingMaterialSummary).RecordCountByPackagingMaterialId(CInt(value), Date.Now)
                If lngRecCount > 0 Then
                    rsltDeleteOK.ErrorMessage = rsltDeleteOK.ErrorMessage & (strTheseItemsName & " is currently assigned to " & lngRecCount & " " & objNextLevelDown.ClassNameAsWords & " record(s), cannot delete" & vbCrLf)
                End If
                ' HandlingUnit and PalletType are counted here and also deleted in DeleteChildren.
                ' Because DeleteRecord runs this check first, any rows counted here stop the
                ' delete before DeleteChildren reaches them.
                objNextLevelDown = New HandlingUnit(mSysArgs, mDbTransaction)
                lngRecCount = CType(objNextLevelDown, HandlingUnit).RecordCountByPackagingMaterialId(CInt(value), Date.Now)
                If lngRecCount > 0 Then
                    rsltDeleteOK.ErrorMessage = rsltDeleteOK.ErrorMessage & (strTheseItemsName & " is currently assigned to " & lngRecCount & " " & objNextLevelDown.ClassNameAsWords & " record(s), cannot delete" & vbCrLf)
                End If
                objNextLevelDown = New PackagingMaterialInventory(mSysArgs, mDbTransaction)
                lngRecCount = CType(objNextLevelDown, PackagingMaterialInventory).RecordCountByPackagingMaterialId(CInt(value), Date.Now)
                If lngRecCount > 0 Then
                    rsltDeleteOK.ErrorMessage = rsltDeleteOK.ErrorMessage & (strTheseItemsName & " is currently assigned to " & lngRecCount & " " & objNextLevelDown.ClassNameAsWords & " record(s), cannot delete" & vbCrLf)
                End If
                objNextLevelDown = New PackagingMaterialReceiptMaterial(mSysArgs, mDbTransaction)
                lngRecCount = CType(objNextLevelDown, PackagingMaterialReceiptMaterial).RecordCountByPackagingMaterialId(CInt(value), Date.Now)
                If lngRecCount > 0 Then
                    rsltDeleteOK.ErrorMessage = rsltDeleteOK.ErrorMessage & (strTheseItemsName & " is currently assigned to " & lngRecCount & " " & objNextLevelDown.ClassNameAsWords & " record(s), cannot delete" & vbCrLf)
                End If
                objNextLevelDown = New PackagingMaterialSetMaterial(mSysArgs, mDbTransaction)
                lngRecCount = CType(objNextLevelDown, PackagingMaterialSetMaterial).RecordCountByPackagingMaterialId(CInt(value), Date.Now)
                If lngRecCount > 0 Then
                    rsltDeleteOK.ErrorMessage = rsltDeleteOK.ErrorMessage & (strTheseItemsName & " is currently assigned to " & lngRecCount & " " & objNextLevelDown.ClassNameAsWords & " record(s), cannot delete" & vbCrLf)
                End If
                objNextLevelDown = New PackagingMaterialToPackagingMaterialSupplier(mSysArgs, mDbTransaction)
                lngRecCount = CType(objNextLevelDown, PackagingMaterialToPackagingMaterialSupplier).RecordCountByPackagingMaterialId(CInt(value), Date.Now)
                If lngRecCount > 0 Then
                    rsltDeleteOK.ErrorMessage = rsltDeleteOK.ErrorMessage & (strTheseItemsName & " is currently assigned to " & lngRecCount & " " & objNextLevelDown.ClassNameAsWords & " record(s), cannot delete" & vbCrLf)
                End If
                objNextLevelDown = New PackagingMaterialToPackagingTag(mSysArgs, mDbTransaction)
                lngRecCount = CType(objNextLevelDown, PackagingMaterialToPackagingTag).RecordCountByPackagingMaterialId(CInt(value), Date.Now)
                If lngRecCount > 0 Then
                    rsltDeleteOK.ErrorMessage = rsltDeleteOK.ErrorMessage & (strTheseItemsName & " is currently assigned to " & lngRecCount & " " & objNextLevelDown.ClassNameAsWords & " record(s), cannot delete" & vbCrLf)
                End If
                objNextLevelDown = New PackagingPurchaseOrdersToPackagingMaterial(mSysArgs, mDbTransaction)
                lngRecCount = CType(objNextLevelDown, PackagingPurchaseOrdersToPackagingMaterial).RecordCountByPackagingMaterialId(CInt(value), Date.Now)
                If lngRecCount > 0 Then
                    rsltDeleteOK.ErrorMessage = rsltDeleteOK.ErrorMessage & (strTheseItemsName & " is currently assigned to " & lngRecCount & " " & objNextLevelDown.ClassNameAsWords & " record(s), cannot delete" & vbCrLf)
                End If
                objNextLevelDown = New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
                lngRecCount = CType(objNextLevelDown, PackrunInvoicePackagingLine).RecordCountByPackagingMaterialId(CInt(value), Date.Now)
                If lngRecCount > 0 Then
                    rsltDeleteOK.ErrorMessage = rsltDeleteOK.ErrorMessage & (strTheseItemsName & " is currently assigned to " & lngRecCount & " " & objNextLevelDown.ClassNameAsWords & " record(s), cannot delete" & vbCrLf)
                End If
                objNextLevelDown = New PackrunPackagingMaterialUsage(mSysArgs, mDbTransaction)
                lngRecCount = CType(objNextLevelDown, PackrunPackagingMaterialUsage).RecordCountByPackagingMaterialId(CInt(value), Date.Now)
                If lngRecCount > 0 Then
                    rsltDeleteOK.ErrorMessage = rsltDeleteOK.ErrorMessage & (strTheseItemsName & " is currently assigned to " & lngRecCount & " " & objNextLevelDown.ClassNameAsWords & " record(s), cannot delete" & vbCrLf)
                End If
                objNextLevelDown = New PalletType(mSysArgs, mDbTransaction)
                lngRecCount = CType(objNextLevelDown, PalletType).RecordCountByPackagingMaterialId(CInt(value), Date.Now)
                If lngRecCount > 0 Then
                    rsltDeleteOK.ErrorMessage = rsltDeleteOK.ErrorMessage & (strTheseItemsName & " is currently assigned to " & lngRecCount & " " & objNextLevelDown.ClassNameAsWords & " record(s), cannot delete" & vbCrLf)
                End If
                ' Every count is taken before the decision, so the message lists all blocking
                ' tables at once.
                If Len(rsltDeleteOK.ErrorMessage) > 0 Then
                    Return rsltDeleteOK
                Else
                    If ignoreWarnings Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    Else
                        ' WarningMessage is not filled in this local branch, so this path and the
                        ' ignoreWarnings path both end in success when no count was found.
                        If Len(rsltDeleteOK.WarningMessage) > 0 Then
                            Return rsltDeleteOK
                        End If
                    End If
                    rsltDeleteOK.Result = IMethodResult.MethodResultStatus.Successful
                    Return rsltDeleteOK
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes the work to the base overload along with a new PackagingMaterial built from
        ' mSysArgs alone.
        Return DeleteRecordsByIds(New PackagingMaterial(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes all records of this data object.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New PackagingMaterial.FilterArguments()
        ' There is no ClearFilterParameters call, so the default deleted-date parameter from the
        ' FilterArguments constructor stays in the filter. Events are not broadcast and warnings
        ' are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete the related child records.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Child deletes run in a fixed order: transactions first, then pallet types, then handling
        ' units. Each reader inherits this object's EnforceDelete, and the first failure stops the
        ' sequence. An exception becomes an error result instead of propagating.
        Try
            Dim childResult As IMethodResult = Nothing

            Dim transPackagingMaterialInventoryReader As New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
            transPackagingMaterialInventoryReader.EnforceDelete = EnforceDelete
            childResult = transPackagingMaterialInventoryReader.DeleteRecordsByPackagingMaterialId(CInt(value), broadCastEvents, ignoreWarnings)
            If childResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return childResult

            Dim palletTypeReader As New PalletType(mSysArgs, mDbTransaction)
            palletTypeReader.EnforceDelete = EnforceDelete
            childResult = palletTypeReader.DeleteRecordsByPackagingMaterialId(CInt(value), broadCastEvents, ignoreWarnings)
            If childResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return childResult

            Dim handlingUnitReader As New HandlingUnit(mSysArgs, mDbTransaction)
            handlingUnitReader.EnforceDelete = EnforceDelete
            childResult = handlingUnitReader.DeleteRecordsByPackagingMaterialId(CInt(value), broadCastEvents, ignoreWarnings)
            If childResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return childResult

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packaging Material", ex)
        End Try
    End Function
    Private Function GetDeleteFilterArguments() As PackagingMaterial.FilterArguments
        Dim filterArgs As New PackagingMaterial.FilterArguments()
        ' Without EnforceDelete, the constructor's default deleted-date parameter stays and the
        ' caller's key condition is added to it. With EnforceDelete, that default is cleared and
        ' only the key decides.
        If EnforceDelete Then filterArgs.ClearFilterParameters()

        Return filterArgs
    End Function
    ''' <summary>
    ''' Deletes every material of one supplier through the base filter delete, and
    ''' GetDeleteFilterArguments decides whether the default deleted-date parameter takes part.
    ''' </summary>
    Public Function DeleteRecordsByPackagingMaterialSupplierId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterargs As PackagingMaterial.FilterArguments = GetDeleteFilterArguments()
        filterargs.PackagingMaterialSupplierId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterargs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPackagingMaterialTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterargs As PackagingMaterial.FilterArguments = GetDeleteFilterArguments()
        filterargs.PackagingMaterialTypeId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterargs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' FieldNames.DeletedDate is never empty, so this block always runs.
        If FieldNames.DeletedDate.Length > 0 Then
            ' A separate reader is opened and saved, so this object's own row and flags are not
            ' touched by the reactivation.
            Dim reader As New PackagingMaterial(mSysArgs, mDbTransaction)
            Dim rslt As IMethodResult = reader.OpenRecord(value)
            If rslt.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(rslt.ErrorMessage)

            ' The old deletion date is kept before the setter overwrites it, because it is the
            ' anchor used to find the children to restore.
            Dim ChildJustDeletedDate As Date = reader.DeletedDate
            With reader
                ' Setting EmptyDateValue through the property also clears RecordIsDeleted before
                ' the save.
                .DeletedDate = Constants.EmptyDateValue
                rslt = .SaveRecord()
                If rslt.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(rslt.ErrorMessage)
            End With

            ' Example: a material deleted at 10:30 passes 10:29 to ReActivateChildRecords, which
            ' hands that time to each child list call.
            ReActivateChildRecords(value, ChildJustDeletedDate.AddMinutes(-1))
        End If
    End Sub

    ''' <summary>
    ''' Runs the full-column SELECT with the caller's filter and turns each returned row into its
    ''' own PackagingMaterial that shares this object's system arguments and transaction.
    ''' </summary>
    Public Overloads Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of PackagingMaterial)
        Dim objList As New List(Of PackagingMaterial)

        Const OPEN_RECORD_SELECT_SQL As String = "SELECT  PackagingMaterialId, PackagingMaterialCode, PackagingMaterialDescription, PackagingMaterialSupplierId, CostPerItem, ThresholdQty, DeductDecimalQty, PalletMaterial, TrackInventory, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceChargeRate, GSTApplicable, ReusableInventory, HireageItem, ExcludeFromSummaries, PackagingMaterialTypeId, ProposedRate, IncludeInStockTakeReport, AccountingCode, AccountingDescription, AccountingTaxType, BatchTracking, LocationTracking FROM [dbo].[PackagingMaterial]"
        Dim dat As DataTable

        Dim WHERE_CLAUSE As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, OPEN_RECORD_SELECT_SQL, WHERE_CLAUSE)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dat.Rows
            Dim reader As New PackagingMaterial(mSysArgs, mDbTransaction)
            reader.OpenRecordByDataRow(dr)
            objList.Add(reader)
        Next
        Return objList
    End Function

    ''' <summary>
    ''' Starts from a new FilterArguments, so the constructor's deleted-date default applies.
    ''' </summary>
    Public Function PackagingMaterials() As IQueryable(Of PackagingMaterial)
        Return PackagingMaterials(New PackagingMaterial.FilterArguments)
    End Function
    Private Function PackagingMaterials(filterArgs As IFilterArguments) As IQueryable(Of PackagingMaterial)

        Dim objList As New List(Of PackagingMaterial)
        Const OPEN_RECORD_SELECT_SQL As String = "SELECT  PackagingMaterialId, PackagingMaterialCode, PackagingMaterialDescription, PackagingMaterialSupplierId, CostPerItem, ThresholdQty, DeductDecimalQty, PalletMaterial, TrackInventory, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceChargeRate, GSTApplicable, ReusableInventory, HireageItem, ExcludeFromSummaries, PackagingMaterialTypeId, ProposedRate, IncludeInStockTakeReport, AccountingCode, AccountingDescription, AccountingTaxType, BatchTracking, LocationTracking FROM [dbo].[PackagingMaterial]"
        Dim dat As DataTable

        Dim WHERE_CLAUSE As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, OPEN_RECORD_SELECT_SQL, WHERE_CLAUSE)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dat.Rows
            Dim reader As New PackagingMaterial(mSysArgs, mDbTransaction)
            reader.OpenRecordByDataRow(dr)
            objList.Add(reader)
        Next
        ' AsQueryable over an in-memory array means that further LINQ operators on the result run
        ' in memory over the rows already fetched, not as SQL.
        Return objList.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Returns a data table listing all PackagingMaterial records
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function ListAsDataTable() As DataTable
        ' The unfiltered form still carries the default parameter that the FilterArguments
        ' constructor adds.
        Return ListAsDataTable(New PackagingMaterial.FilterArguments())
    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Wcf
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim displaySql As String
                Dim displayOrderBy As String
                Dim displayGroupBy As String
                ' Only an empty OptionalStringArgument is handled locally. Any other value throws
                ' NotImplementedException instead of falling back to LIST_SQL.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        displaySql = LIST_SQL
                        displayOrderBy = LIST_SQL_ORDER_BY
                        displayGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim where As String = CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, displaySql, where, displayOrderBy, displayGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Returns a data table listing Id, Code and Description of all PackagingMaterial records
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PackagingMaterial.FilterArguments())
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim displaySql As String
        Dim displayOrderBy As String
        Dim displayGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                displayGroupBy = ""
                displayOrderBy = ""
                displaySql = "SELECT  " & TABLE_NAME & ".PackagingMaterialId As [ID], " & TABLE_NAME & ".PackagingMaterialCode AS [Code] FROM " & TABLE_NAME
                displayOrderBy = " ORDER BY " & TABLE_NAME & ".PackagingMaterialCode ASC"

                ' These assignments replace the two above, so the combo returns ID, Code and
                ' Description sorted by code, then by description.
                displaySql = "SELECT  " & TABLE_NAME & ".PackagingMaterialId As [ID], " & TABLE_NAME & ".PackagingMaterialCode AS [Code], " & TABLE_NAME & ".PackagingMaterialDescription AS [Description] FROM " & TABLE_NAME
                displayOrderBy = " ORDER BY " & TABLE_NAME & ".PackagingMaterialCode ASC, " & TABLE_NAME & ".PackagingMaterialDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim where As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, displaySql, where, displayOrderBy, displayGroupBy)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' Uniqueness within the table is judged on the code alone, the same column that
        ' ValidateRecordUsingDatabase checks against the database.
        Dim uniqueFieldNames As String() = New String() {"PackagingMaterialCode"}
        uniqueFieldNames = MyBase.GetMappedFieldNames(uniqueFieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A missing filter becomes a fresh one. Any filter passed in must be this class's
        ' FilterArguments, because the casts below would otherwise throw InvalidCastException.
        If filterArgs Is Nothing Then filterArgs = New PackagingMaterial.FilterArguments()

        Dim piFilterReplace As String = String.Empty
        ' A supplier filter is taken out of the SQL and applied afterwards to the Supplier code
        ' list filled from vw_PackagingMaterialSupplierCodes. A material then matches when that
        ' supplier's code is among the codes listed for it, not only when its own
        ' PackagingMaterialSupplierId equals the value.
        If CType(filterArgs, FilterArguments).PackagingMaterialSupplierId("=") <> 0 Then
            Dim piValue As Integer = CType(filterArgs, FilterArguments).PackagingMaterialSupplierId("=")
            CType(filterArgs, FilterArguments).RemoveFilter(TABLE_NAME, FieldNames.PackagingMaterialSupplierId)
            Dim p As New DorleZa.BusinessObjects.PackagingMaterialSupplier(mSysArgs)
            ' If the supplier cannot be opened, piFilterReplace stays empty. Since the condition
            ' was already removed, the list then comes back with no supplier filtering at all.
            If p.OpenRecord(piValue).Result = IMethodResult.MethodResultStatus.Successful Then
                piFilterReplace = p.PackagingMaterialSupplierCode
            End If
        End If

        Dim displaySql As String
        Dim displayOrderBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                displaySql = "SELECT " & TABLE_NAME & "." & PackagingMaterial.FieldNames.Id _
                 & " AS [ID], " & TABLE_NAME & "." & PackagingMaterial.FieldNames.PackagingMaterialCode _
                 & " AS [Code], " & TABLE_NAME & "." & PackagingMaterial.FieldNames.PackagingMaterialDescription _
                 & " AS [Description], " _
                 & "dbo.PackagingMaterialSupplier.PackagingMaterialSupplierId, " _
                 & "dbo.PackagingMaterialSupplier.PackagingMaterialSupplierDescription" _
                 & "" & " AS [Supplier]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.CostPerItem _
                 & " AS [Cost Per Item]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.ThresholdQty _
                 & " AS [Threshold Qty]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.DeductDecimalQty _
                 & " AS [Deduct Decimal Qty]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.PalletMaterial _
                 & " AS [Pallet Material]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.TrackInventory _
                 & " AS [Track Inventory]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.DeletedDate _
                 & " AS [Deleted Date]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.ConcurTimeStamp _
                 & " AS [Concur Time Stamp]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.InvoiceChargeRate _
                 & " AS [Invoice Charge Rate]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.GstApplicable _
                 & " AS [GSTApplicable]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.ReusableInventory _
                 & " AS [Reusable Inventory]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.HireageItem _
                 & " AS [Hireage Item]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.ExcludeFromSummaries _
                 & " AS [Exclude From Summaries]" _
                 & ", " _
                 & "dbo.PackagingMaterialType.PackagingMaterialTypeId, " _
                 & "dbo.PackagingMaterialType.PackagingMaterialTypeDescription" _
                 & "" & " AS [Type]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.ProposedRate _
                 & " AS [Proposed Rate]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.IncludeInStockTakeReport _
                 & " AS [Include In Stock Take Report]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.AccountingCode _
                 & " AS [Accounting Code]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.AccountingDescription _
                 & " AS [Accounting Description]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.AccountingTaxType _
                 & " AS [Accounting Tax Type]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.BatchTracking _
                 & " AS [Batch Tracking]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.LocationTracking _
                 & " AS [Location Tracking]" _
                 & " FROM " & TABLE_NAME _
                 & " " _
                 & " INNER JOIN dbo.PackagingMaterialSupplier ON " & TABLE_NAME & ".[PackagingMaterialSupplierId] = dbo.PackagingMaterialSupplier.[PackagingMaterialSupplierId]" _
                 & " INNER JOIN dbo.PackagingMaterialType ON " & TABLE_NAME & ".[PackagingMaterialTypeId] = dbo.PackagingMaterialType.[PackagingMaterialTypeId]" _
                 & ""
                displayOrderBy = ""

                ' This assignment is the query that is used. Its supplier join is LEFT OUTER, so
                ' materials without a matching supplier row still appear. The INNER JOIN on
                ' PackagingMaterialType drops rows whose type id has no type row.
                displaySql = "SELECT " & TABLE_NAME & "." & PackagingMaterial.FieldNames.Id _
                 & " AS [ID], " & TABLE_NAME & "." & PackagingMaterial.FieldNames.PackagingMaterialCode _
                 & " AS [Code], " & TABLE_NAME & "." & PackagingMaterial.FieldNames.PackagingMaterialDescription _
                 & " AS [Description], " _
                 & "dbo.PackagingMaterialSupplier.PackagingMaterialSupplierId, " _
                 & "dbo.PackagingMaterialSupplier.PackagingMaterialSupplierDescription" _
                 & "" & " AS [Supplier]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.CostPerItem _
                 & " AS [Cost Per Item]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.ThresholdQty _
                 & " AS [Threshold Qty]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.DeductDecimalQty _
                 & " AS [Deduct Decimal Qty]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.PalletMaterial _
                 & " AS [Pallet Material]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.TrackInventory _
                 & " AS [Track Inventory]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.DeletedDate _
                 & " AS [Deleted Date]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.ConcurTimeStamp _
                 & " AS [Concur Time Stamp]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.InvoiceChargeRate _
                 & " AS [Invoice Charge Rate]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.GstApplicable _
                 & " AS [GSTApplicable]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.ReusableInventory _
                 & " AS [Reusable Inventory]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.HireageItem _
                 & " AS [Hireage Item]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.ExcludeFromSummaries _
                 & " AS [Exclude From Summaries]" _
                 & ", " _
                 & "dbo.PackagingMaterialType.PackagingMaterialTypeId, " _
                 & "dbo.PackagingMaterialType.PackagingMaterialTypeDescription" _
                 & "" & " AS [Type]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.ProposedRate _
                 & " AS [Proposed Rate]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.IncludeInStockTakeReport _
                 & " AS [Include In Stock Take Report]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.AccountingCode _
                 & " AS [Accounting Code]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.AccountingDescription _
                 & " AS [Accounting Description]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.AccountingTaxType _
                 & " AS [Accounting Tax Type]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.BatchTracking _
                 & " AS [Batch Tracking]" _
                 & ", " & TABLE_NAME & "." & PackagingMaterial.FieldNames.LocationTracking _
                 & " AS [Location Tracking]" _
                 & " FROM " & TABLE_NAME _
                 & " " _
                 & " LEFT OUTER JOIN dbo.PackagingMaterialSupplier ON " & TABLE_NAME & ".[PackagingMaterialSupplierId] = dbo.PackagingMaterialSupplier.[PackagingMaterialSupplierId]" _
                 & " INNER JOIN dbo.PackagingMaterialType ON " & TABLE_NAME & ".[PackagingMaterialTypeId] = dbo.PackagingMaterialType.[PackagingMaterialTypeId]" _
                 & ""
                displayOrderBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim where As String = CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql and the empty displayOrderBy go to the base FetchList, which
        ' returns the rows as an Object that the code below treats as a DataTable.
        Dim lastList As Object = FetchList(filterArgs, displaySql, where, orderBySql, displayOrderBy)

        Dim supplierCodesView As New vw_PackagingMaterialSupplierCodes(mSysArgs, Nothing)
        Dim fieldNameMap = supplierCodesView.GetKeyFieldnameMap("ID")
        ' The supplier CSV column must be filled before the supplier filter below reads it.
        Util.AddCsvColumnsToDatatable(CType(lastList, DataTable), fieldNameMap, supplierCodesView.GetFieldnameLookupDictionary(New String() {"Supplier"}), AddressOf supplierCodesView.ListAsDataTable)

        If piFilterReplace.Length > 0 Then
            ' Each comma-separated code is compared whole. Filtering on code AB does not keep a
            ' row whose Supplier text is "XAB, CD".
            lastList = CType(lastList, DataTable).AsEnumerable.Where(Function(dr) CStr(dr("Supplier")).Split({", "}, StringSplitOptions.None).Contains(piFilterReplace)).CopyToDataTableElseClone

        End If

        Dim packagingTagsView As New vw_PackagingMaterialPackagingTags(mSysArgs, Nothing)
        Dim fieldNameMaps = packagingTagsView.GetKeyFieldnameMap("ID")
        ' Tag codes are added after the supplier filter, to the table that is finally returned.
        Util.AddCsvColumnsToDatatable(CType(lastList, DataTable), fieldNameMaps, packagingTagsView.GetFieldnameLookupDictionary(New String() {"IdentifyingTagCode"}), AddressOf packagingTagsView.ListAsDataTable)

        Return lastList
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Wcf
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        ' No fetch names are defined locally, so every local call throws
                        ' NotImplementedException naming the fetch and this type.
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Wcf
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' Locally every method name is refused: errmsg is filled and False is
                        ' returned, with no exception.
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Wcf
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        ' Works like the string overload: locally no fetch name is accepted, so
                        ' errMsg is filled and False is returned.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter instead of a new FilterArguments, so the constructor's
    ''' deleted-date default that PackagingMaterials() carries is not part of this call.
    ''' </summary>
    Public Function ListAsPackagingMaterials() As List(Of PackagingMaterial)
        Return ListAsPackagingMaterials(Nothing)
    End Function

    Private Function ListAsPackagingMaterials(ByVal filterArgs As IFilterArguments) As List(Of PackagingMaterial)
        Dim objList As New List(Of PackagingMaterial)

        Const OPEN_RECORD_SELECT_SQL As String = "SELECT  PackagingMaterialId, PackagingMaterialCode, PackagingMaterialDescription, PackagingMaterialSupplierId, CostPerItem, ThresholdQty, DeductDecimalQty, PalletMaterial, TrackInventory, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceChargeRate, GSTApplicable, ReusableInventory, HireageItem, ExcludeFromSummaries, PackagingMaterialTypeId, ProposedRate, IncludeInStockTakeReport, AccountingCode, AccountingDescription, AccountingTaxType, BatchTracking, LocationTracking FROM [dbo].[PackagingMaterial]"
        Dim dat As DataTable

        Dim WHERE_CLAUSE As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, OPEN_RECORD_SELECT_SQL, WHERE_CLAUSE)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dat.Rows
            Dim reader As New PackagingMaterial(mSysArgs, mDbTransaction)
            reader.OpenRecordByDataRow(dr)
            objList.Add(reader)
        Next
        Return objList
    End Function

    Public Function ListAsPackagingMaterialsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PackagingMaterial)
        Dim objList As New List(Of PackagingMaterial)
        ' FetchListWithProperties returns an Object that must be a DataTable. Each of its rows is
        ' loaded through the same OpenRecordByDataRow as the other list methods.
        Dim dat As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each dr As DataRow In dat.Rows
            Dim reader As New PackagingMaterial(mSysArgs, mDbTransaction)
            reader.OpenRecordByDataRow(dr)
            objList.Add(reader)
        Next
        Return objList
    End Function

    ''' <summary>
    ''' Every ByX method builds a new FilterArguments and adds DeletedDate &gt;= the given date,
    ''' plus the key where there is one. It then hands off to one of four outputs: IQueryable,
    ''' DataTable, object list or combo table. Passing Now keeps rows whose DeletedDate is not
    ''' earlier than now.
    ''' </summary>
    Public Function PackagingMaterialsByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingMaterial)
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialSupplierId("=") = value
        End With

        Return PackagingMaterials(filterargs)
    End Function
    ''' <summary>
    ''' The DataTable output goes through ListAsDataTable, so remote clients are served by the
    ''' provider and local ones get LIST_SQL's three columns.
    ''' </summary>
    Public Function ListAsDataTableByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialSupplierId("=") = value
        End With

        Return ListAsDataTable(filterargs)
    End Function
    ''' <summary>
    ''' The object output goes through ListAsPackagingMaterials(filterArgs), which loads every
    ''' column of each matching row.
    ''' </summary>
    Public Function ListAsPackagingMaterialsByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingMaterial)
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialSupplierId("=") = value
        End With

        Return ListAsPackagingMaterials(filterargs)
    End Function
    ''' <summary>
    ''' The combo output goes through FetchListForComboControl, which throws for a non-empty
    ''' OptionalStringArgument.
    ''' </summary>
    Public Function FetchListForComboControlByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialSupplierId("=") = value
        End With

        Return FetchListForComboControl(filterargs)
    End Function
    ''' <summary>
    ''' Filters on DeletedDate alone, so passing Now lists every record not deleted before now.
    ''' </summary>
    Public Function PackagingMaterialsByDeletedDate(ByVal value As Date) As IQueryable(Of PackagingMaterial)
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = value
        End With

        Return PackagingMaterials(filterargs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(filterargs)
    End Function
    Public Function ListAsPackagingMaterialsByDeletedDate(ByVal value As Date) As List(Of PackagingMaterial)
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = value
        End With

        Return ListAsPackagingMaterials(filterargs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(filterargs)
    End Function
    Public Function PackagingMaterialsByPackagingMaterialTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingMaterial)
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialTypeId("=") = value
        End With

        Return PackagingMaterials(filterargs)
    End Function
    Public Function ListAsDataTableByPackagingMaterialTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialTypeId("=") = value
        End With

        Return ListAsDataTable(filterargs)
    End Function
    Public Function ListAsPackagingMaterialsByPackagingMaterialTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingMaterial)
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialTypeId("=") = value
        End With

        Return ListAsPackagingMaterials(filterargs)
    End Function
    Public Function FetchListForComboControlByPackagingMaterialTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialTypeId("=") = value
        End With

        Return FetchListForComboControl(filterargs)
    End Function
    Public Function RecordCountByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialSupplierId("=") = value
        End With

        Return RecordCount(filterargs)
    End Function
    ''' <summary>
    ''' Counts by deletion date only, with no key condition.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterargs)
    End Function
    Public Function RecordCountByPackagingMaterialTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterargs As New PackagingMaterial.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialTypeId("=") = value
        End With

        Return RecordCount(filterargs)
    End Function

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords set here feeds the messages built in DeleteRecord and DeleteRecordOK.
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
        ' End of Standard New() routines.

    End Sub


    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
        Get
            ' Exposes mDataRow as a dictionary and, on set, rebuilds the row from one, which is
            ' how the record travels without the DataRow.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                ' A missing row is created first, so the copy below has columns to write into.
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the incoming id, so a later UPDATE targets that row. An id of 0
            ' marks the record as new, and RecordIsDeleted follows DeletedDate just as in its
            ' setter.
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.PackagingMaterialId)) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' The column order must match FieldNames.ToArray and OpenRecordSelect. The defaults here are
    ''' what the row from AddNew starts with, and the typed columns decide which conversions the
    ''' property getters perform.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Initialise strongly typed datatable
        mDataTable = New DataTable()
        With mDataTable
            Dim col As DataColumn

            col = New DataColumn(FieldNames.PackagingMaterialId, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PackagingMaterialCode, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PackagingMaterialDescription, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PackagingMaterialSupplierId, GetType(System.Int32))
            ' -1 means no supplier yet. The PackagingMaterialSupplier property answers it with a
            ' blank supplier instead of a query.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.CostPerItem, GetType(System.Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ThresholdQty, GetType(System.Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeductDecimalQty, GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PalletMaterial, GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn(FieldNames.TrackInventory, GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' This column has no default, so the value stays DBNull until AddNew or a load sets
            ' it. The CreatedDateTime property turns DBNull into Nothing.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn(FieldNames.InvoiceChargeRate, GetType(System.Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.GstApplicable, GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ReusableInventory, GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn(FieldNames.HireageItem, GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ExcludeFromSummaries, GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PackagingMaterialTypeId, GetType(System.Int32))
            ' -1 carries the same no-type meaning for the PackagingMaterialType property.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ProposedRate, GetType(System.Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.IncludeInStockTakeReport, GetType(System.Boolean))
            ' This is the only flag that defaults to True, so new materials start out included in
            ' the stock take report.
            col.DefaultValue = True
            .Columns.Add(col)

            col = New DataColumn(FieldNames.AccountingCode, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.AccountingDescription, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.AccountingTaxType, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.BatchTracking, GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn(FieldNames.LocationTracking, GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

        End With
    End Sub

    ''' <summary>
    ''' Restores six kinds of children listed with the given date, each through the child's own
    ''' ReActivateRecord. The other child kinds are not touched.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        ' Re-Activate selected child objects
        Dim packagingMaterialInventoryReader As New PackagingMaterialInventory(mSysArgs, mDbTransaction)
        ' The date argument is the parent's old deletion date minus a minute, as computed in
        ' ReActivateRecord.
        Dim inventories As List(Of PackagingMaterialInventory) = packagingMaterialInventoryReader.ListAsPackagingMaterialInventorysByPackagingMaterialId(CInt(value), originalDeletedDate)
        For Each inventory As PackagingMaterialInventory In inventories
            inventory.ReActivateRecord(inventory.ID)
        Next
        Dim packagingMaterialReceiptMaterialReader As New PackagingMaterialReceiptMaterial(mSysArgs, mDbTransaction)
        Dim receiptMaterials As List(Of PackagingMaterialReceiptMaterial) = packagingMaterialReceiptMaterialReader.ListAsPackagingMaterialReceiptMaterialsByPackagingMaterialId(CInt(value), originalDeletedDate)
        For Each receiptMaterial As PackagingMaterialReceiptMaterial In receiptMaterials
            receiptMaterial.ReActivateRecord(receiptMaterial.ID)
        Next
        Dim packagingMaterialSetMaterialReader As New PackagingMaterialSetMaterial(mSysArgs, mDbTransaction)
        Dim setMaterials As List(Of PackagingMaterialSetMaterial) = packagingMaterialSetMaterialReader.ListAsPackagingMaterialSetMaterialsByPackagingMaterialId(CInt(value), originalDeletedDate)
        For Each setMaterial As PackagingMaterialSetMaterial In setMaterials
            setMaterial.ReActivateRecord(setMaterial.ID)
        Next
        Dim packrunPackagingMaterialUsageReader As New PackrunPackagingMaterialUsage(mSysArgs, mDbTransaction)
        Dim materialUsages As List(Of PackrunPackagingMaterialUsage) = packrunPackagingMaterialUsageReader.ListAsPackrunPackagingMaterialUsagesByPackagingMaterialId(CInt(value), originalDeletedDate)
        For Each materialUsage As PackrunPackagingMaterialUsage In materialUsages
            materialUsage.ReActivateRecord(materialUsage.ID)
        Next
        Dim palletTypeReader As New PalletType(mSysArgs, mDbTransaction)
        Dim palletTypeList As List(Of PalletType) = palletTypeReader.ListAsPalletTypesByPackagingMaterialId(CInt(value), originalDeletedDate)
        For Each pallet As PalletType In palletTypeList
            pallet.ReActivateRecord(pallet.ID)
        Next
        Dim handlingUnitReader As New HandlingUnit(mSysArgs, mDbTransaction)
        Dim handlingUnitList As List(Of HandlingUnit) = handlingUnitReader.ListAsHandlingUnitsByPackagingMaterialId(CInt(value), originalDeletedDate)
        For Each unit As HandlingUnit In handlingUnitList
            unit.ReActivateRecord(unit.ID)
        Next

    End Sub

    ''' <summary>
    ''' Returns True when at least one PalletType or HandlingUnit row counts for the material, with
    ''' Now as the date. Both readers are built from mSysArgs alone, without mDbTransaction.
    ''' </summary>
    Public Function IsPalletOrUnitMaterial(materialId As Integer) As Boolean
        Dim reader As New PalletType(mSysArgs)
        Dim palletCount As Integer = reader.RecordCountByPackagingMaterialId(materialId, Now)
        Dim handleReader As New HandlingUnit(mSysArgs)
        Dim handleCount As Integer = handleReader.RecordCountByPackagingMaterialId(materialId, Now)

        If palletCount > 0 OrElse handleCount > 0 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Lists materials whose DeletedDate is later than value and that have no HandlingUnit and no
    ''' PalletType row.
    ''' </summary>
    Public Function FetchListExcludeUnitMaterials(ByVal value As Date) As DataTable
        Dim displaySql As String = String.Empty
        Dim displayOrderBy As String = String.Empty
        Dim displayGroupBy As String = String.Empty

        Dim filterargs As New PackagingMaterial.FilterArguments
        ' The two LEFT OUTER JOINs, together with the IS NULL tests added below, keep only
        ' unmatched materials. The joined tables carry no DeletedDate filter, so any HandlingUnit
        ' or PalletType row, whatever its DeletedDate, keeps its material out.
        displaySql = "SELECT dbo.PackagingMaterial.PackagingMaterialId, dbo.PackagingMaterial.PackagingMaterialCode, dbo.PackagingMaterial.PackagingMaterialDescription " & _
                     "FROM dbo.PackagingMaterial LEFT OUTER JOIN dbo.HandlingUnit ON dbo.PackagingMaterial.PackagingMaterialId = dbo.HandlingUnit.PackagingMaterialId " & _
                     "LEFT OUTER JOIN dbo.PalletType ON dbo.PackagingMaterial.PackagingMaterialId = dbo.PalletType.PackagingMaterialId"
        displayOrderBy = " ORDER BY " & TABLE_NAME & ".PackagingMaterialCode ASC, " & TABLE_NAME & ".PackagingMaterialDescription ASC"
        filterargs.DeletedDate(">") = value
        ' The text appended next begins with AND, so it depends on the DeletedDate condition set
        ' above producing a WHERE clause to extend.
        Dim where As String = CreateWhereFromArrayList(filterargs)
        where += " AND (dbo.PalletType.PalletTypeID IS NULL) AND (dbo.HandlingUnit.HandlingUnitId IS NULL) "
        Return FetchListForComboControl(filterargs, displaySql, where, displayOrderBy, displayGroupBy)
    End Function
    Public Function FetchCustomCombo(filterArgs As IFilterArguments) As DataTable

        Dim displaySql As String
        Dim displayOrderBy As String
        Dim displayGroupBy As String = ""
        displayOrderBy = ""
        ' Uses the same columns and order as FetchListForComboControl, but accepts any filter and
        ' does not check OptionalStringArgument.
        displaySql = "SELECT  " & TABLE_NAME & ".PackagingMaterialId As [ID], " & TABLE_NAME & ".PackagingMaterialCode AS Code, " & TABLE_NAME & ".PackagingMaterialDescription AS Description FROM " & TABLE_NAME
        displayOrderBy = " ORDER BY " & TABLE_NAME & ".PackagingMaterialCode ASC, " & TABLE_NAME & ".PackagingMaterialDescription ASC"

        Dim where As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, displaySql, where, displayOrderBy, displayGroupBy)
    End Function
    ''' <summary>
    ''' Lists materials linked to one supplier through PackagingMaterialToPackagingMaterialSupplier,
    ''' where both the material and the link have a DeletedDate later than Now.
    ''' </summary>
    Public Function FetchComboByPackagingMaterialSupplier(ByVal materialSupplierId As Integer) As DataTable
        Dim displaySql As String = "SELECT PackagingMaterial.PackagingMaterialId AS ID, " & TABLE_NAME & ".PackagingMaterialCode AS Code, " & TABLE_NAME & ".PackagingMaterialDescription AS Description " &
            "FROM PackagingMaterial INNER JOIN PackagingMaterialToPackagingMaterialSupplier ON PackagingMaterial.PackagingMaterialId = PackagingMaterialToPackagingMaterialSupplier.PackagingMaterialId"

        Dim FilterParam As New List(Of IFilterParameter)
        FilterParam.Add(New FilterParameter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Now, ">"))
        ' DeletedDate2 gives the link table's DeletedDate its own parameter name, so it does not
        ' clash with the material's DeletedDate parameter.
        FilterParam.Add(New FilterParameter("[dbo].[PackagingMaterialToPackagingMaterialSupplier]", "DeletedDate", DbType.DateTime, Now, ">", "DeletedDate2"))
        FilterParam.Add(New FilterParameter("[dbo].[PackagingMaterialToPackagingMaterialSupplier]", "PackagingMaterialSupplierId", DbType.Int32, materialSupplierId, "="))

        ' A material linked to the same supplier by two matching link rows appears twice, because
        ' the join is not made distinct.
        Dim where As String = CreateWhereFromArrayList(FilterParam)

        Dim displayOrderBy As String = " ORDER BY " & TABLE_NAME & ".PackagingMaterialCode ASC, " & TABLE_NAME & ".PackagingMaterialDescription ASC"

        Dim dat As DataTable
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mDbTransaction, FilterParam, displaySql, where, displayOrderBy)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return dat
    End Function
    ''' <summary>
    ''' Runs the field checks that need no database: an empty code, an empty description and a type
    ''' id of 0. All failures are collected, not just the first.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(PackagingMaterialCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.PackagingMaterialCode, "Material Code must be specified."))
        End If
        If String.IsNullOrEmpty(PackagingMaterialDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.PackagingMaterialDescription, "Material Description must be specified."))
        End If
        If PackagingMaterialTypeId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PackagingMaterialTypeId, "Material Type must be specified."))
        End If


        Return errors
    End Function
    ''' <summary>
    ''' This method is Shared, so it takes its own sysArgs. It asks whether a link between the
    ''' material and the supplier has a DeletedDate later than Now.
    ''' </summary>
    Public Shared Function MaterialValidForSupplier(sysArgs As ISystemArguments, packagingMaterialId As Integer, packagingMaterialSupplierId As Integer) As Boolean
        Dim filterargs As New PackagingMaterialToPackagingMaterialSupplier.FilterArguments
        With filterargs
            .PackagingMaterialId("=") = packagingMaterialId
            .PackagingMaterialSupplierId("=") = packagingMaterialSupplierId
            .DeletedDate(">") = Now
        End With

        Try
            Dim reader As New PackagingMaterialToPackagingMaterialSupplier(sysArgs)
            Dim count As Integer = reader.RecordCount(filterargs)
            Return count > 0
        Catch ex As Exception
            ' Any exception, database errors included, is read as not valid.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Works like the supplier combo but filters on PackagingPurchaseOrderId through
    ''' PackagingPurchaseOrdersToPackagingMaterial, with the link's DeletedDate later than Now under
    ''' the name DeletedDate2. Starting from this class's FilterArguments also keeps the
    ''' constructor's default parameter for the material table.
    ''' </summary>
    Public Function FetchComboByPackagingPurchaseOrder(packagingPurchaseOrderId As Integer) As DataTable
        Dim displaySql As String = "SELECT PackagingMaterial.PackagingMaterialId AS ID, " & TABLE_NAME & ".PackagingMaterialCode AS Code, " & TABLE_NAME & ".PackagingMaterialDescription AS Description " &
            "FROM PackagingMaterial INNER JOIN PackagingPurchaseOrdersToPackagingMaterial ON PackagingMaterial.PackagingMaterialId = PackagingPurchaseOrdersToPackagingMaterial.PackagingMaterialId"

        Dim filterargs As New PackagingMaterial.FilterArguments
        filterargs.FilterParameters.Add(New FilterParameter("[dbo].[PackagingPurchaseOrdersToPackagingMaterial]", "DeletedDate", DbType.DateTime, Now, ">", "DeletedDate2"))
        filterargs.FilterParameters.Add(New FilterParameter("[dbo].[PackagingPurchaseOrdersToPackagingMaterial]", "PackagingPurchaseOrderId", DbType.Int32, packagingPurchaseOrderId, "="))
        Dim where As String = CreateWhereFromArrayList(filterargs)

        Dim displayOrderBy As String = " ORDER BY " & TABLE_NAME & ".PackagingMaterialCode ASC, " & TABLE_NAME & ".PackagingMaterialDescription ASC"

        Dim dat As DataTable
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mDbTransaction, filterargs.FilterParameters, displaySql, where, displayOrderBy)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return dat

    End Function
    Public Function GetValidExchangeMaterials() As DataTable
        ' Uses UNION, not UNION ALL, so a material used by both a pallet type and a handling unit
        ' appears once. Neither side filters on DeletedDate, and no ORDER BY is given.
        Dim displaySql As String = "SELECT        PackagingMaterial.PackagingMaterialId, PackagingMaterial.PackagingMaterialCode, PackagingMaterial.PackagingMaterialDescription" & vbCrLf &
                "FROM            PackagingMaterial INNER JOIN" & vbCrLf &
                "                         PalletType ON PackagingMaterial.PackagingMaterialId = PalletType.PackagingMaterialId" & vbCrLf &
                "UNION" & vbCrLf &
                "SELECT        PackagingMaterial.PackagingMaterialId, PackagingMaterial.PackagingMaterialCode, PackagingMaterial.PackagingMaterialDescription" & vbCrLf &
                "FROM            PackagingMaterial INNER JOIN" & vbCrLf &
                "                         HandlingUnit ON PackagingMaterial.PackagingMaterialId = HandlingUnit.PackagingMaterialId"
        Dim where As String = ""
        Dim displayOrderBy As String = ""

        Dim dat As DataTable
        ' A typed Nothing parameter list is passed because the query has no parameters.
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mDbTransaction, CType(Nothing, List(Of IFilterParameter)), displaySql, where, displayOrderBy)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return dat
    End Function

End Class
