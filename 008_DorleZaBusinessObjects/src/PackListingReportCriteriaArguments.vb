' Holds the criteria for the pack listing report as filter entries in the inherited
' FilterArguments store, each keyed by ViewTableName and a view column name. Most criteria come in
' pairs. A Set method takes a description from the caller and names the parameter explicitly. A
' parameterised property has a getter that reads the stored value with a type default and a setter
' that builds its own description from the raw value. Lookup criteria also expose a _DataSource
' member that builds the matching business object from mSysArgs to fill a combo control. The two
' date criteria add dynamic-parameter members and from/to range members that share their column
' with the plain equality filter.
Imports System.Linq
Imports DorleZa.FreshPlatformApiCommunication
Imports Torvovia.Core
Imports Torvovia.Core.Data

Partial Public Class ReportDataFactory


    Partial Public Class PackListingReportCriteriaArguments
        Inherits FilterArguments

#Region "Filter Parameters"

#Region "Grade"

        ''' <summary>
        ''' Reads or writes the Grade filter on the GradeId column. The getter looks the value up by
        ''' view and column only, so the operator argument affects only the setter.
        ''' </summary>
        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                ' The third argument is the fallback given to GetFilterValue, here New Integer,
                ' which is 0.
                Return Me.GetFilterValue(ViewTableName, "GradeId", New Integer)
            End Get
            Set(value As Integer)
                ' The description shows the raw id, so setting 5 with the default operator records
                ' "Grade = 5". No explicit parameter name is passed here, unlike the Set methods
                ' of the other criteria.
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, $"Grade {arithOperator} {value}")
            End Set
        End Property

        ''' <summary>
        ''' Supplies the grade list for a combo control. It returns Nothing when mSysArgs is not
        ''' set, because the Grade business object is built from those arguments.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                ' A new Grade object is created on every read, so each access calls
                ' FetchListForComboControl again rather than reusing an earlier list.
                Dim mySec = New Grade(mSysArgs)
                Return mySec.FetchListForComboControl()
            End Get
        End Property

#End Region

#Region "HandlingUnit"

        ''' <summary>
        ''' Sets the handling unit filter with a display description from the caller instead of the
        ''' raw id, and passes HandlingUnitId as the parameter name. For example,
        ''' SetHandlingUnitId(4, "Tray") stores 4 with "=" and the description "Handling Unit=
        ''' Tray", since label and operator are joined without a space.
        ''' </summary>
        Public Sub SetHandlingUnitId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")
        End Sub


        ''' <summary>
        ''' Property form of the same filter. Reading it returns the stored id whatever operator is
        ''' passed.
        ''' </summary>
        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "HandlingUnitId", New Integer)
            End Get
            Set(value As Integer)
                ' Here the description uses the id itself, so setting 4 records "Handling Unit =
                ' 4" rather than a readable name.
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, $"Handling Unit {arithOperator} {value}")
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as Grade_DataSource, backed by the HandlingUnit business object.
        ''' </summary>
        Public ReadOnly Property HandlingUnit_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim mySec = New HandlingUnit(mSysArgs)
                Return mySec.FetchListForComboControl()
            End Get
        End Property

#End Region

#Region "PackType"

        ''' <summary>
        ''' Same shape as SetHandlingUnitId, writing the PackTypeId column as DbType.Int32 with an
        ''' explicit parameter name of PackTypeId.
        ''' </summary>
        Public Sub SetPackTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, arithOperator, "Pack Type" & arithOperator & " " & description, "PackTypeId")
        End Sub


        ''' <summary>
        ''' A non-default operator is stored with the value. For example, PackTypeId("&gt;") = 3
        ''' records "Pack Type &gt; 3".
        ''' </summary>
        Public Property PackTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "PackTypeId", New Integer)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, arithOperator, $"Pack Type {arithOperator} {value}")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing without mSysArgs. Otherwise it fetches a fresh PackType list on each
        ''' read.
        ''' </summary>
        Public ReadOnly Property PackType_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim mySec = New PackType(mSysArgs)
                Return mySec.FetchListForComboControl()
            End Get
        End Property

#End Region

#Region "ProductSize"

        ''' <summary>
        ''' Product size filter on the ProductSizeId column. The description argument is shown after
        ''' the operator exactly as given.
        ''' </summary>
        Public Sub SetProductSizeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
        End Sub


        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "ProductSizeId", New Integer)
            End Get
            Set(value As Integer)
                ' The setter's description uses the numeric size id, not the size name.
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, $"Product Size {arithOperator} {value}")
            End Set
        End Property

        ''' <summary>
        ''' Combo list from a new ProductSize object. It is Nothing when mSysArgs is not set.
        ''' </summary>
        Public ReadOnly Property ProductSize_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim mySec = New ProductSize(mSysArgs)
                Return mySec.FetchListForComboControl()
            End Get
        End Property

#End Region

#Region "ProductColour"

        ''' <summary>
        ''' Product colour filter, following the same Set pattern as the other id criteria on the
        ''' ProductColourId column.
        ''' </summary>
        Public Sub SetProductColourId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour" & arithOperator & " " & description, "ProductColourId")
        End Sub


        Public Property ProductColourId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "ProductColourId", New Integer)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator, $"Product Colour {arithOperator} {value}")
            End Set
        End Property

        ''' <summary>
        ''' Combo list from a new ProductColour object on each read.
        ''' </summary>
        Public ReadOnly Property ProductColour_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim mySec = New ProductColour(mSysArgs)
                Return mySec.FetchListForComboControl()
            End Get
        End Property

#End Region

#Region "Brand"

        Public Sub SetBrandId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The column is spelled BrandID here. The getter and setter below use the same
            ' spelling, and that matters because entries are found by column name.
            SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand" & arithOperator & " " & description, "BrandID")
        End Sub


        Public Property BrandId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "BrandID", New Integer)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, $"Brand {arithOperator} {value}")
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other data sources, this returns IEnumerable(Of Object) rather than a
        ''' DataTable. A control bound to it receives objects, not DataRows.
        ''' </summary>
        Public ReadOnly Property Brand_DataSource() As IEnumerable(Of Object)
            Get
                If mSysArgs Is Nothing Then Return Nothing
                ' The Brand object from DapperObjects.BusinessObjects is built with mSysArgs and
                ' Nothing as its second argument, and its combo list is returned directly.
                Return (New DapperObjects.BusinessObjects.Brand(mSysArgs, Nothing)).FetchListForComboControl()
            End Get
        End Property

#End Region

#Region "PackedOnDate"

        ''' <summary>
        ''' Single-value DateTime filter on PackedOnDate. The caller formats the date inside the
        ''' description.
        ''' </summary>
        Public Sub SetPackedOnDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator, "Packed On Date" & arithOperator & " " & description, "PackedOnDate")
        End Sub


        Public Property PackedOnDate(Optional arithOperator As String = "=") As Date
            Get
                ' Falls back to New Date, whereas the From and To properties below fall back to
                ' Torvovia.Interfaces.Constants.EmptyDateValue. A caller checking for an unset
                ' date must compare against the fallback of the property it actually reads.
                Return Me.GetFilterValue(ViewTableName, "PackedOnDate", New Date)
            End Get
            Set(value As Date)
                ' The interpolated description uses the date's default string form, which includes
                ' the time of day. The range members use ToShortDateString instead.
                SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator, $"Packed On Date {arithOperator} {value}")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether the base class holds a dynamic parameter for PackedOnDate, as opposed to
        ''' a fixed date value.
        ''' </summary>
        Public Function HasDynamicPackedOnDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "PackedOnDate")
        End Function

        Public Property PackedOnDateDynamicParameterTypeID() As String
            Get
                ' Returns String.Empty when no dynamic parameter exists, so callers test for an
                ' empty string rather than Nothing.
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "PackedOnDate")
                If param Is Nothing Then
                    Return String.Empty
                End If
                Return param.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Setting registers a dynamic DateTime filter under the parameter name
                ' PackedOnDate. The value written is a dynamic parameter type id, not a date.
                SetDynamicFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "PackedOnDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call through SetDateRange. For example, 1 March to 31 March
        ''' records "Packed On Date &gt;= " and "Packed On Date &lt;= ", each followed by the date
        ''' in the current culture's short date format.
        ''' </summary>
        Public Sub SetPackedOnDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "PackedOnDate", fromDate, toDate,
                         "Packed On Date >= " & fromDate.ToShortDateString(),
                         "Packed On Date <= " & toDate.ToShortDateString())
        End Sub

        ''' <summary>
        ''' Lower bound of the range, kept under the name from GetFromParameterName. This lets it
        ''' coexist with the upper bound and the plain equality filter on the same column.
        ''' </summary>
        Public Property FromPackedOnDate As Date
            Get
                ' Reads by view, column and bound parameter name, returning EmptyDateValue when no
                ' lower bound has been stored.
                Return Me.GetFilterValue(ViewTableName, "PackedOnDate", Me.GetFromParameterName("PackedOnDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Always stores ">=" whatever operator other members use, so the lower bound
                ' includes the given date.
                SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, ">=", "Packed On Date >= " & value.ToShortDateString(), Me.GetFromParameterName("PackedOnDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound, stored under GetToParameterName with "&lt;=". The end date itself is
        ''' included, but any time on the stored value also applies.
        ''' </summary>
        Public Property ToPackedOnDate As Date
            Get
                ' Returns EmptyDateValue when no upper bound has been set.
                Return Me.GetFilterValue(ViewTableName, "PackedOnDate", Me.GetToParameterName("PackedOnDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "<=", "Packed On Date <= " & value.ToShortDateString(), Me.GetToParameterName("PackedOnDate"))
            End Set
        End Property

#End Region

#Region "BestBeforeDate"

        ''' <summary>
        ''' Mirrors the PackedOnDate members for the BestBeforeDate column. The same single value,
        ''' dynamic parameter and from/to rules apply.
        ''' </summary>
        Public Sub SetBestBeforeDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, arithOperator, "Best Before Date" & arithOperator & " " & description, "BestBeforeDate")
        End Sub


        Public Property BestBeforeDate(Optional arithOperator As String = "=") As Date
            Get
                ' Fallback is New Date, not EmptyDateValue as in the range properties.
                Return Me.GetFilterValue(ViewTableName, "BestBeforeDate", New Date)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, arithOperator, $"Best Before Date {arithOperator} {value}")
            End Set
        End Property

        Public Function HasDynamicBestBeforeDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "BestBeforeDate")
        End Function

        Public Property BestBeforeDateDynamicParameterTypeID() As String
            Get
                ' Empty string means no dynamic parameter is set for BestBeforeDate.
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "BestBeforeDate")
                If param Is Nothing Then
                    Return String.Empty
                End If
                Return param.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Stores a dynamic parameter type id for BestBeforeDate under the parameter name
                ' BestBeforeDate.
                SetDynamicFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, "BestBeforeDate")
            End Set
        End Property

        ''' <summary>
        ''' Both bound descriptions use short dates, so the time part of fromDate and toDate does
        ''' not show in them.
        ''' </summary>
        Public Sub SetBestBeforeDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "BestBeforeDate", fromDate, toDate,
                         "Best Before Date >= " & fromDate.ToShortDateString(),
                         "Best Before Date <= " & toDate.ToShortDateString())
        End Sub

        ''' <summary>
        ''' Inclusive lower bound, keyed by GetFromParameterName("BestBeforeDate").
        ''' </summary>
        Public Property FromBestBeforeDate As Date
            Get
                Return Me.GetFilterValue(ViewTableName, "BestBeforeDate", Me.GetFromParameterName("BestBeforeDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, ">=", "Best Before Date >= " & value.ToShortDateString(), Me.GetFromParameterName("BestBeforeDate"))
            End Set
        End Property

        ''' <summary>
        ''' Inclusive upper bound, keyed by GetToParameterName("BestBeforeDate").
        ''' </summary>
        Public Property ToBestBeforeDate As Date
            Get
                Return Me.GetFilterValue(ViewTableName, "BestBeforeDate", Me.GetToParameterName("BestBeforeDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, "<=", "Best Before Date <= " & value.ToShortDateString(), Me.GetToParameterName("BestBeforeDate"))
            End Set
        End Property

#End Region

#Region "PackStatus"

        ''' <summary>
        ''' Column and parameter name are spelled PackStatusID. Reads and writes must use that exact
        ''' spelling to find the same entry.
        ''' </summary>
        Public Sub SetPackStatusId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator, "Pack Status" & arithOperator & " " & description, "PackStatusID")
        End Sub


        Public Property PackStatusId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no pack status filter is stored.
                Return Me.GetFilterValue(ViewTableName, "PackStatusID", New Integer)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator, $"Pack Status {arithOperator} {value}")
            End Set
        End Property

        ''' <summary>
        ''' Combo list from a new PackStatus object. It is Nothing without mSysArgs.
        ''' </summary>
        Public ReadOnly Property PackStatus_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim mySec = New PackStatus(mSysArgs)
                Return mySec.FetchListForComboControl()
            End Get
        End Property

#End Region

#Region "PalletType"

        ''' <summary>
        ''' Pallet type filter on the PalletTypeID column, with the caller's description after the
        ''' operator.
        ''' </summary>
        Public Sub SetPalletTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator, "Pallet Type" & arithOperator & " " & description, "PalletTypeID")
        End Sub


        Public Property PalletTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "PalletTypeID", New Integer)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator, $"Pallet Type {arithOperator} {value}")
            End Set
        End Property

        ''' <summary>
        ''' Fetches a fresh PalletType list on each read.
        ''' </summary>
        Public ReadOnly Property PalletType_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim mySec = New PalletType(mSysArgs)
                Return mySec.FetchListForComboControl()
            End Get
        End Property

#End Region

#Region "ProductOwner"

        ''' <summary>
        ''' Product owner filter on the ProductOwnerID column, following the common Set pattern.
        ''' </summary>
        Public Sub SetProductOwnerId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductOwnerID", DbType.Int32, value, arithOperator, "Product Owner" & arithOperator & " " & description, "ProductOwnerID")
        End Sub


        Public Property ProductOwnerId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "ProductOwnerID", New Integer)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductOwnerID", DbType.Int32, value, arithOperator, $"Product Owner {arithOperator} {value}")
            End Set
        End Property

        ''' <summary>
        ''' Combo list from a new ProductOwner object. It is Nothing without mSysArgs.
        ''' </summary>
        Public ReadOnly Property ProductOwner_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim mySec = New ProductOwner(mSysArgs)
                Return mySec.FetchListForComboControl()
            End Get
        End Property

#End Region

#Region "PalletNumber"

        ''' <summary>
        ''' Text filter on PalletNumber typed as DbType.String. The value is passed on as given,
        ''' with no trimming or case change.
        ''' </summary>
        Public Sub SetPalletNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")
        End Sub


        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty, so an unset text filter reads back as an empty
                ' string.
                Return Me.GetFilterValue(ViewTableName, "PalletNumber", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, $"Pallet Number {arithOperator} {value}")
            End Set
        End Property

#End Region

#Region "PackrunCode"

        ''' <summary>
        ''' Text filter on PackrunCode, following the same string pattern as PalletNumber.
        ''' </summary>
        Public Sub SetPackrunCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator, "Packrun Code" & arithOperator & " " & description, "PackrunCode")
        End Sub


        Public Property PackrunCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "PackrunCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator, $"Packrun Code {arithOperator} {value}")
            End Set
        End Property

#End Region

#Region "PackNumber"

        ''' <summary>
        ''' Text filter on PackNumber. The operator argument defaults to "=".
        ''' </summary>
        Public Sub SetPackNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackNumber", DbType.String, value, arithOperator, "Pack Number" & arithOperator & " " & description, "PackNumber")
        End Sub


        Public Property PackNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "PackNumber", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackNumber", DbType.String, value, arithOperator, $"Pack Number {arithOperator} {value}")
            End Set
        End Property

#End Region

#Region "Supplier"

        ''' <summary>
        ''' Supplier id filter. Supplier, Pallet and Packrun have no _DataSource member in this
        ''' class, so their lists come from outside it.
        ''' </summary>
        Public Sub SetSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub


        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "SupplierId", New Integer)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, $"Supplier {arithOperator} {value}")
            End Set
        End Property

#End Region

#Region "SupplierModule"

        ''' <summary>
        ''' Supplier module id filter on SupplierModuleId, with an explicit parameter name.
        ''' </summary>
        Public Sub SetSupplierModuleId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, "SupplierModuleId")
        End Sub


        Public Property SupplierModuleId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "SupplierModuleId", New Integer)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, $"Supplier Module {arithOperator} {value}")
            End Set
        End Property

        ''' <summary>
        ''' Combo list from a new SupplierModule object on each read.
        ''' </summary>
        Public ReadOnly Property SupplierModule_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim mySec = New SupplierModule(mSysArgs)
                Return mySec.FetchListForComboControl()
            End Get
        End Property

#End Region

#Region "Pallet"

        ''' <summary>
        ''' Pallet id filter on the PalletID column, distinct from the PalletNumber text filter.
        ''' </summary>
        Public Sub SetPalletId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletID", DbType.Int32, value, arithOperator, "Pallet" & arithOperator & " " & description, "PalletID")
        End Sub


        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "PalletID", New Integer)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PalletID", DbType.Int32, value, arithOperator, $"Pallet {arithOperator} {value}")
            End Set
        End Property

#End Region

#Region "Packrun"

        ''' <summary>
        ''' Packrun id filter on the PackrunID column, separate from the PackrunCode text filter.
        ''' </summary>
        Public Sub SetPackrunId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunID", DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, "PackrunID")
        End Sub


        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "PackrunID", New Integer)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackrunID", DbType.Int32, value, arithOperator, $"Packrun {arithOperator} {value}")
            End Set
        End Property

#End Region

#Region "Reprint"

        ''' <summary>
        ''' Three-state flag filter. Reading returns YesNoAnyState.Any when nothing is stored, and
        ''' writing goes through SetYesNoAnyStateFilter rather than SetFilter, with no DbType
        ''' argument.
        ''' </summary>
        Public Property Reprint(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(ViewTableName, "Reprint", YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                ' The description joins label and operator with no space and shows the enum member
                ' name. For example, Any with "=" gives "Reprint= Any".
                SetYesNoAnyStateFilter(ViewTableName, "Reprint", value, arithOperator, $"Reprint{arithOperator} {value}")
            End Set
        End Property

#End Region

#Region "ReasonForLoss"

        ''' <summary>
        ''' Reason for loss id filter on ReasonForLossID, following the common Set pattern.
        ''' </summary>
        Public Sub SetReasonForLossId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ReasonForLossID", DbType.Int32, value, arithOperator, "Reason For Loss" & arithOperator & " " & description, "ReasonForLossID")
        End Sub


        Public Property ReasonForLossId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "ReasonForLossID", New Integer)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ReasonForLossID", DbType.Int32, value, arithOperator, $"Reason For Loss {arithOperator} {value}")
            End Set
        End Property

        ''' <summary>
        ''' Combo list from a new ReasonForLoss object. It is Nothing without mSysArgs.
        ''' </summary>
        Public ReadOnly Property ReasonForLoss_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim mySec = New ReasonForLoss(mSysArgs)
                Return mySec.FetchListForComboControl()
            End Get
        End Property

#End Region

#Region "Contract"

        ''' <summary>
        ''' Same three-state pattern as Reprint, on the Contract column, defaulting to Any.
        ''' </summary>
        Public Property Contract(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(ViewTableName, "Contract", YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, "Contract", value, arithOperator, $"Contract{arithOperator} {value}")
            End Set
        End Property

#End Region

#Region "ProduceCode"

        ''' <summary>
        ''' Text filter on ProduceCode, separate from the ProductCode filter further down.
        ''' </summary>
        Public Sub SetProduceCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub


        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, $"Produce Code {arithOperator} {value}")
            End Set
        End Property

#End Region

#Region "Weight"

        ''' <summary>
        ''' Decimal filter typed as DbType.Decimal. For example, Weight("&gt;=") = 12.5D records
        ''' "Weight &gt;= 12.5", with the number formatted for the current culture.
        ''' </summary>
        Public Sub SetWeight(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight" & arithOperator & " " & description, "Weight")
        End Sub


        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                ' Returns 0 when no weight filter is stored.
                Return Me.GetFilterValue(ViewTableName, "Weight", New Decimal)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, $"Weight {arithOperator} {value}")
            End Set
        End Property

#End Region

#Region "FruitPerPack"

        ''' <summary>
        ''' Integer count filter on FruitPerPack. Any comparison operator can be passed alongside
        ''' the value.
        ''' </summary>
        Public Sub SetFruitPerPack(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "FruitPerPack", DbType.Int32, value, arithOperator, "Fruit Per Pack" & arithOperator & " " & description, "FruitPerPack")
        End Sub


        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "FruitPerPack", New Integer)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "FruitPerPack", DbType.Int32, value, arithOperator, $"Fruit Per Pack {arithOperator} {value}")
            End Set
        End Property

#End Region

#Region "ProductDescription"

        ''' <summary>
        ''' Text filter on ProductDescription. The caller's description is shown after the operator.
        ''' </summary>
        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub


        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, $"Product Description {arithOperator} {value}")
            End Set
        End Property

#End Region

#Region "ProductCode"

        ''' <summary>
        ''' Text filter on ProductCode, with an explicit parameter name of ProductCode.
        ''' </summary>
        Public Sub SetProductCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub


        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, $"Product Code {arithOperator} {value}")
            End Set
        End Property

#End Region

#Region "BrandCode"

        ''' <summary>
        ''' Text filter on the BrandCode column, separate from the numeric BrandID filter.
        ''' </summary>
        Public Sub SetBrandCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "BrandCode", DbType.String, value, arithOperator, "Brand Code" & arithOperator & " " & description, "BrandCode")
        End Sub

        Public Property BrandCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "BrandCode", String.Empty)
            End Get
            Set(value As String)
                ' The description shows the code itself. For example, "ABC" with "=" records
                ' "Brand Code = ABC".
                SetFilter(ViewTableName, "BrandCode", DbType.String, value, arithOperator, $"Brand Code {arithOperator} {value}")
            End Set
        End Property

#End Region

#End Region

    End Class

End Class
