' Reads rows of the vw_OperationalCosts database view into DataTables in one of two forms.
' ListAsDataTable returns one row per cost line. ListAsGroupedDataTable returns rows grouped per
' object, merged with matching rows from vw_NonOperationalCosts. Callers fill a nested
' FilterArguments object whose properties record filter values tagged with TABLE_NAME and a
' FieldNames constant; both list methods turn those filters into WHERE text and run the query with
' the system arguments and transaction given to the constructor. FieldNames.ToArray,
' ListAsDataTableColumnIndex and ListAsDataTable's column list share one order of 29 columns,
' while GetPropertysFieldName maps filter property names to view columns.
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
<DataContract()> _
Public Class vw_OperationalCosts
    Inherits BaseViewObject

    ''' <summary>
    ''' System arguments kept from the constructor and handed, together with mdbTransaction, to
    ''' every CreateCommand and ExecuteDataTable call this class makes.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction given to the constructor; both list methods pass it to CreateCommand and to
    ''' ExecuteDataTable on each query they run.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' View name returned by TableName, used by every FilterArguments property to tag its filter,
    ''' and searched for in ListAsGroupedDataTable when the WHERE text is retargeted, so changing it
    ''' affects all three.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_OperationalCosts"

    ''' <summary>
    ''' Translates a member into the view column it filters on, or throws NotSupportedException for
    ''' any member not listed, which includes the plural list setters such as ObjectIds and the date
    ''' range methods.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim fieldname As String
        ' m.Name is the member's own name compared as a string, so each Case must equal a property
        ' name exactly; every FieldNames constant except two equals its property name.
        Select Case m.Name
            Case FieldNames.OperationalCostObjectTypeId  : fieldname = "OperationalCostObjectTypeId"
            Case FieldNames.OperationalCostObjectTypeDescription  : fieldname = "OperationalCostObjectTypeDescription"
            ' Matched by literal because FieldNames.ObjectId holds ObjectID, which would not equal
            ' the property name ObjectId under the default binary comparison; a property named
            ' ObjectId yields the column ObjectID.
            Case "ObjectId"  : fieldname = "ObjectID"
            Case FieldNames.KeyId  : fieldname = "KeyId"
            Case FieldNames.Reference  : fieldname = "Reference"
            Case FieldNames.OperationalCostTypeId  : fieldname = "OperationalCostTypeId"
            Case FieldNames.ObjectDate  : fieldname = "ObjectDate"
            Case FieldNames.FacilityDescription  : fieldname = "FacilityDescription"
            Case FieldNames.SupplierDescription  : fieldname = "SupplierDescription"
            Case FieldNames.VendorId  : fieldname = "VendorId"
            Case FieldNames.VendorDescription  : fieldname = "VendorDescription"
            Case FieldNames.VendorRate  : fieldname = "VendorRate"
            Case FieldNames.VendorInvoiceNumber  : fieldname = "VendorInvoiceNumber"
            Case FieldNames.VendorDueDate  : fieldname = "VendorDueDate"
            Case FieldNames.VendorReference  : fieldname = "VendorReference"
            Case FieldNames.CurrentRate  : fieldname = "CurrentRate"
            Case FieldNames.Quantity  : fieldname = "Quantity"
            Case FieldNames.Exported  : fieldname = "Exported"
            Case FieldNames.CostTypeDescription  : fieldname = "CostTypeDescription"
            Case FieldNames.GstApplicable  : fieldname = "GstApplicable"
            Case FieldNames.AccountingCode  : fieldname = "AccountingCode"
            Case FieldNames.DeletedDate  : fieldname = "DeletedDate"
            Case FieldNames.DespatchChargeToCustomer  : fieldname = "DespatchChargeToCustomer"
            Case FieldNames.CharacteristicParentId  : fieldname = "CharacteristicParentId"
            Case FieldNames.CustomerCode  : fieldname = "CustomerCode"
            Case FieldNames.SupplierCode  : fieldname = "SupplierCode"
            Case FieldNames.SupplierId  : fieldname = "SupplierId"
            ' Same treatment as ObjectId: the property name CustomerId maps to the column spelling
            ' CustomerID held by FieldNames.CustomerId.
            Case "CustomerId"  : fieldname = "CustomerID"
            Case FieldNames.PaymentGroupId  : fieldname = "PaymentGroupId"
            Case Else
                ' Reached for names such as VendorIds or KeyIds, so those members cannot be used
                ' in filter expressions even though FilterArguments defines them.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldname
    End Function

    ''' <summary>
    ''' Uses the runtime type, so a subclass reports its own class name rather than
    ''' vw_OperationalCosts.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Returns one row per view row that passes the filters on filterArgs, with columns at the
    ''' ordinals given by ListAsDataTableColumnIndex, so column 17 is Exported and column 27 is
    ''' CustomerID.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' Both stay empty and are passed to CreateCommand as they are; this query adds no field
        ' condition and no trailing clause of its own.
        Dim selectFieldsWhere As String = String.Empty
        Dim selectFieldsOrderBy As String = String.Empty

        Dim selectCommand As String = "SELECT " & _
        " dbo.vw_OperationalCosts.OperationalCostObjectTypeId" & _
        ", dbo.vw_OperationalCosts.OperationalCostObjectTypeDescription" & _
        ", dbo.vw_OperationalCosts.ObjectID" & _
        ", dbo.vw_OperationalCosts.KeyId" & _
        ", dbo.vw_OperationalCosts.Reference" & _
        ", dbo.vw_OperationalCosts.OperationalCostTypeId" & _
        ", dbo.vw_OperationalCosts.ObjectDate" & _
        ", dbo.vw_OperationalCosts.FacilityDescription" & _
        ", dbo.vw_OperationalCosts.SupplierDescription" & _
        ", dbo.vw_OperationalCosts.VendorId" & _
        ", dbo.vw_OperationalCosts.VendorDescription" & _
        ", dbo.vw_OperationalCosts.VendorRate" & _
        ", dbo.vw_OperationalCosts.VendorInvoiceNumber" & _
        ", dbo.vw_OperationalCosts.VendorDueDate" & _
        ", dbo.vw_OperationalCosts.VendorReference" & _
        ", dbo.vw_OperationalCosts.CurrentRate" & _
        ", dbo.vw_OperationalCosts.Quantity" & _
        ", dbo.vw_OperationalCosts.Exported" & _
        ", dbo.vw_OperationalCosts.CostTypeDescription" & _
        ", dbo.vw_OperationalCosts.GstApplicable" & _
        ", dbo.vw_OperationalCosts.AccountingCode" & _
        ", dbo.vw_OperationalCosts.DeletedDate" & _
        ", dbo.vw_OperationalCosts.DespatchChargeToCustomer" & _
        ", dbo.vw_OperationalCosts.CharacteristicParentId" & _
        " FROM dbo.vw_OperationalCosts"

        ' Builds the WHERE text from the filters recorded on filterArgs; an argument with no
        ' filters set is passed on as whatever this returns.
        Dim selectWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The query runs with this list of 29 columns, in the same order as FieldNames.ToArray.
        ' Exported is cast to BIT, so its DataTable column is read as a bit even though the
        ' Exported filter property takes an Int32.
        selectCommand = "SELECT " & _
        " dbo.vw_OperationalCosts.OperationalCostObjectTypeId" & _
        ", dbo.vw_OperationalCosts.OperationalCostObjectTypeDescription" & _
        ", dbo.vw_OperationalCosts.ObjectID" & _
        ", dbo.vw_OperationalCosts.KeyId" & _
        ", dbo.vw_OperationalCosts.Reference" & _
        ", dbo.vw_OperationalCosts.OperationalCostTypeId" & _
        ", dbo.vw_OperationalCosts.ObjectDate" & _
        ", dbo.vw_OperationalCosts.FacilityDescription" & _
        ", dbo.vw_OperationalCosts.SupplierDescription" & _
        ", dbo.vw_OperationalCosts.VendorId" & _
        ", dbo.vw_OperationalCosts.VendorDescription" & _
        ", dbo.vw_OperationalCosts.VendorRate" & _
        ", dbo.vw_OperationalCosts.VendorInvoiceNumber" & _
        ", dbo.vw_OperationalCosts.VendorDueDate" & _
        ", dbo.vw_OperationalCosts.VendorReference" & _
        ", dbo.vw_OperationalCosts.CurrentRate" & _
        ", dbo.vw_OperationalCosts.Quantity" & _
        ", CAST(dbo.vw_OperationalCosts.Exported AS BIT) AS Exported" & _
        ", dbo.vw_OperationalCosts.CostTypeDescription" & _
        ", dbo.vw_OperationalCosts.GstApplicable" & _
        ", dbo.vw_OperationalCosts.AccountingCode" & _
        ", dbo.vw_OperationalCosts.DeletedDate" & _
        ", dbo.vw_OperationalCosts.DespatchChargeToCustomer" & _
        ", dbo.vw_OperationalCosts.CharacteristicParentId" & _
        ", dbo.vw_OperationalCosts.CustomerCode" & _
        ", dbo.vw_OperationalCosts.SupplierCode" & _
        ", dbo.vw_OperationalCosts.SupplierId" & _
        ", dbo.vw_OperationalCosts.CustomerID" & _
        ", dbo.vw_OperationalCosts.PaymentGroupId" & _
        " FROM dbo.vw_OperationalCosts"

        Try
            Dim data As DataTable
            ' The command is disposed once the table is filled; the DataTable is held in memory
            ' and stays usable after the Using block ends.
            Using cmd = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectCommand, selectWhere, selectFieldsWhere, selectFieldsOrderBy)
                data = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return data
        Catch ex As Exception
            ' Any failure surfaces as a plain Exception that carries only the original message, so
            ' callers cannot catch it by its original type, such as a NotSupportedException.
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Gives BaseViewObject the same view name that FilterArguments uses to tag its filters.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Passes both values to the base class and also keeps them in this class's fields, which are
    ''' the only source the two list methods read them from.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    Public Overrides Function GetFieldNames() As String()
        ' Returns the 29 column names in FieldNames.ToArray order, as a new array built on each
        ' call.
        Return FieldNames.ToArray()
    End Function
    ''' <summary>
    '''  return all records grouped to the object
    ''' </summary>
    ''' <param name="filterArgs"></param>
    Public Function ListAsGroupedDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' Returns rows grouped per object. The operational and non-operational views are each
        ' grouped on the same object columns, then merged, with rows deduplicated by value when
        ' both sides are used, before customer and supplier CSV columns are filled keyed on
        ' ObjectId.
        Dim selectFieldsWhere As String = String.Empty
        Dim selectFieldsOrderBy As String = String.Empty
        ' One WHERE text serves the first query unchanged and is rewritten further down for the
        ' second view.
        Dim selectWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim supplierDt, nonOperationalCostSupplierDt, data As DataTable

        ' from operational
        Dim selectCommand As String = "SELECT OperationalCostObjectTypeId" & vbCrLf _
        & ", OperationalCostObjectTypeDescription" & vbCrLf _
        & ", ObjectID" & vbCrLf _
        & ", Reference" & vbCrLf _
        & ", ObjectDate" & vbCrLf _
        & ", PaymentGroupId" & vbCrLf _
        & ", CustomerId" & vbCrLf _
        & ", CustomerCode" & vbCrLf _
        & ", SupplierId" & vbCrLf _
        & ", SupplierCode" & vbCrLf _
        & ", '' AS CustomerCsv" & vbCrLf _
        & ", '' AS SupplierCsv" & vbCrLf _
        & "From vw_OperationalCosts"

        ' The GROUP BY text goes through the argument CreateCommand otherwise takes for ordering.
        ' DeletedDate is grouped but not selected, so an object whose rows differ only in
        ' DeletedDate comes back as several rows with identical values.
        selectFieldsOrderBy = " GROUP BY OperationalCostObjectTypeId" & vbCrLf _
        & ", OperationalCostObjectTypeDescription" & vbCrLf _
        & ", ObjectID" & vbCrLf _
        & ", Reference" & vbCrLf _
        & ", ObjectDate" & vbCrLf _
        & ", DeletedDate" & vbCrLf _
        & ", PaymentGroupId" & vbCrLf _
        & ", CustomerId" & vbCrLf _
        & ", CustomerCode" & vbCrLf _
        & ", SupplierId" & vbCrLf _
        & ", SupplierCode"

        Try
            ' Runs the operational query first. The two blank CSV columns make both queries return
            ' the same 12 columns in the same order, which the value comparison in the merge
            ' depends on.
            Using cmd = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectCommand, selectWhere, selectFieldsWhere, selectFieldsOrderBy)
                data = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' from non-operational (does not include nonObjectCosts)
            selectCommand = "SELECT OperationalCostObjectTypeId" & vbCrLf _
            & ", OperationalCostObjectTypeDescription" & vbCrLf _
            & ", ObjectID" & vbCrLf _
            & ", Reference" & vbCrLf _
            & ", ObjectDate" & vbCrLf _
            & ", PaymentGroupId" & vbCrLf _
            & ", CustomerId" & vbCrLf _
            & ", CustomerCode" & vbCrLf _
            & ", SupplierId" & vbCrLf _
            & ", SupplierCode" & vbCrLf _
            & ", '' AS CustomerCsv" & vbCrLf _
            & ", '' AS SupplierCsv" & vbCrLf _
            & "From vw_NonOperationalCosts"

            ' Grouped exactly like the first query so rows from the two views line up column for
            ' column.
            selectFieldsOrderBy = " GROUP BY OperationalCostObjectTypeId" & vbCrLf _
            & ", OperationalCostObjectTypeDescription" & vbCrLf _
            & ", ObjectID" & vbCrLf _
            & ", Reference" & vbCrLf _
            & ", ObjectDate" & vbCrLf _
            & ", DeletedDate" & vbCrLf _
            & ", PaymentGroupId" & vbCrLf _
            & ", CustomerId" & vbCrLf _
            & ", CustomerCode" & vbCrLf _
            & ", SupplierId" & vbCrLf _
            & ", SupplierCode"
            ' An empty filter gets a WHERE clause of its own, giving " WHERE ObjectID > 0 ".
            ' Otherwise the condition is appended with AND, which only reads correctly when the
            ' filter text already starts with WHERE.
            If String.IsNullOrWhiteSpace(selectWhere) Then
                selectWhere = " WHERE ObjectID > 0 "  ' non-operational must not be a nonObjcet cost - so the ObjectId cannot be zero.
            Else
                ' Every occurrence of the view name in the filter text is retargeted, so a
                ' qualified column such as vw_OperationalCosts.CustomerID would read
                ' vw_NonOperationalCosts.CustomerID. Because this is a substring match,
                ' dbo.vw_OperationalCosts is rewritten as well.
                selectWhere = selectWhere.Replace(TABLE_NAME, "vw_NonOperationalCosts")
                selectWhere &= " AND ObjectID > 0 "  ' non-operational must not be a nonObjcet cost - so the ObjectId cannot be zero.
            End If
            ' Same filterArgs, rewritten WHERE text and same GROUP BY, now run against
            ' vw_NonOperationalCosts.
            Using cmd = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectCommand, selectWhere, selectFieldsWhere, selectFieldsOrderBy)
                nonOperationalCostSupplierDt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' CopyToDataTable throws on an empty sequence, and a non-empty operational table
            ' guarantees at least one row to copy, whatever the non-operational query returned.
            If data.Rows.Count > 0 Then
                ' Union alone compares DataRow references, so rows from two different tables never
                ' match there; Distinct with DataRowComparer.Default then drops rows whose 12
                ' values are equal. For example, 3 operational and 2 non-operational rows, one
                ' equal in every column to an operational row, give 4 rows. The new table's
                ' columns are cloned from the first row's table, which is the non-operational one
                ' when it has rows.
                supplierDt = nonOperationalCostSupplierDt.AsEnumerable().Union(data.AsEnumerable()).Distinct(DataRowComparer.Default).CopyToDataTable()
            Else
                ' With no operational rows, the non-operational table is returned as fetched,
                ' without the value-based Distinct, so rows with identical values from the
                ' DeletedDate grouping stay in it.
                supplierDt = nonOperationalCostSupplierDt
            End If

            ' Now add in the ';' concatenated customer and suppler code so they can be used in the charge run
            Util.AddCsvColumnsToDataTableUsingGrouping(supplierDt, "ObjectId", "CustomerCsv", supplierDt, "ObjectId", "CustomerCode")
            ' Both calls use supplierDt as both source and target, keyed on ObjectId. One object
            ' can still occupy several rows here, one per distinct customer and supplier
            ' combination, because those columns are part of the grouping.
            Util.AddCsvColumnsToDataTableUsingGrouping(supplierDt, "ObjectId", "SupplierCsv", supplierDt, "ObjectId", "SupplierCode")

            ' The row count can exceed the number of distinct objects for the reason above.
            Return supplierDt
        Catch ex As Exception
            ' As in ListAsDataTable, only the message of the original failure reaches the caller.
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' FilterArguments to be used in conjunction with this class. Inherit from this class when creating a new class.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ' Define filterable fields in the table (Descriptions are used as property descriptions)
        <Torvovia.Interfaces.RadPropertyKey(vw_OperationalCosts.TABLE_NAME, vw_OperationalCosts.FieldNames.OperationalCostObjectTypeId)>
        <DisplayName("False")>
        Property OperationalCostObjectTypeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Each scalar property stores one filter under TABLE_NAME and a FieldNames
                ' constant, along with the optional operator, which defaults to "=". Assigning
                ' OperationalCostObjectTypeId(">") = 2 records a greater-than filter with value 2.
                ' The getter reads back through GetFilterValue, whose third argument is typed to
                ' match the property.
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.OperationalCostObjectTypeId, 0)
            End Get
            Set(value As Integer)
                ' DbType.Int32 is the parameter type recorded with the value; every Integer filter
                ' in this class uses it.
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.OperationalCostObjectTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property OperationalCostObjectTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Plural setters record a list of values against the same column through a longer
                ' SetFilter overload. They are write-only, so a list cannot be read back through
                ' this class, and GetPropertysFieldName does not accept them.
                SetFilter(TABLE_NAME, FieldNames.OperationalCostObjectTypeId, DbType.Int32, value, arithOperator, "OperationalCostObjectTypeIds", "OperationalCostObjectTypeIds")
            End Set
        End Property

        Property OperationalCostObjectTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.OperationalCostObjectTypeDescription, "")
            End Get
            Set(value As String)
                ' Text filters are recorded as AnsiString, a non-Unicode parameter type, the same
                ' for every String property here.
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.OperationalCostObjectTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property ObjectId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.ObjectId, 0)
            End Get
            Set(value As Integer)
                ' Targets the ObjectID column, the same one the grouped query's ObjectID > 0
                ' condition tests.
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.ObjectId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property ObjectIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form of ObjectId; it shares the ObjectID column and operator handling with
                ' the scalar property above.
                SetFilter(TABLE_NAME, FieldNames.ObjectId, DbType.Int32, value, arithOperator, "ObjectIds", "ObjectIds")
            End Set
        End Property

        Property KeyId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.KeyId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.KeyId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property KeyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.KeyId, DbType.Int32, value, arithOperator, "KeyIds", "KeyIds")
            End Set
        End Property

        Property Reference(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.Reference, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.Reference, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property OperationalCostTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.OperationalCostTypeId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.OperationalCostTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property OperationalCostTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.OperationalCostTypeId, DbType.Int32, value, arithOperator, "OperationalCostTypeIds", "OperationalCostTypeIds")
            End Set
        End Property

        Property ObjectDate(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.ObjectDate, System.DateTime.MinValue)
            End Get
            Set(value As Date)
                ' Date filters are recorded as DbType.DateTime; DateTime.MinValue is what the
                ' getter passes to GetFilterValue.
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.ObjectDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub ObjectDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Records a from/to range on ObjectDate through SetDateRange instead of a single value
            ' with an operator.
            MyBase.SetDateRange(TABLE_NAME, vw_OperationalCosts.FieldNames.ObjectDate, fromDate, toDate)
        End Sub

        Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.FacilityDescription, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.FacilityDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.SupplierDescription, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property VendorId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.VendorId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.VendorId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property VendorIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.VendorId, DbType.Int32, value, arithOperator, "VendorIds", "VendorIds")
            End Set
        End Property

        Property VendorDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.VendorDescription, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.VendorDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property VendorRate(Optional arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.VendorRate, 0D)
            End Get
            Set(value As Decimal)
                ' Decimal filters are recorded as DbType.Decimal; the getter passes 0D to
                ' GetFilterValue.
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.VendorRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Property VendorInvoiceNumber(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.VendorInvoiceNumber, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.VendorInvoiceNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property VendorDueDate(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.VendorDueDate, System.DateTime.MinValue)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.VendorDueDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub VendorDueDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Range form of VendorDueDate, recorded through SetDateRange with the same TABLE_NAME
            ' tag.
            MyBase.SetDateRange(TABLE_NAME, vw_OperationalCosts.FieldNames.VendorDueDate, fromDate, toDate)
        End Sub

        Property VendorReference(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.VendorReference, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.VendorReference, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property CurrentRate(Optional arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.CurrentRate, 0D)
            End Get
            Set(value As Decimal)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.CurrentRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Property Quantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.Quantity, 0D)
            End Get
            Set(value As Decimal)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Property Exported(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.Exported, 0)
            End Get
            Set(value As Integer)
                ' Filtered as an Int32 value, although ListAsDataTable returns this column cast to
                ' BIT.
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.Exported, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property CostTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.CostTypeDescription, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.CostTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.GstApplicable, False)
            End Get
            Set(value As Boolean)
                ' The only filter recorded as DbType.Boolean; the getter passes False to
                ' GetFilterValue.
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Property AccountingCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.AccountingCode, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.AccountingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.DeletedDate, System.DateTime.MinValue)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Range form of DeletedDate. DeletedDate is grouped on but never returned by
            ' ListAsGroupedDataTable, so it can filter that method's rows without appearing in
            ' them.
            MyBase.SetDateRange(TABLE_NAME, vw_OperationalCosts.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Property DespatchChargeToCustomer(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.DespatchChargeToCustomer, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.DespatchChargeToCustomer, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property CharacteristicParentId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.CharacteristicParentId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.CharacteristicParentId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property CharacteristicParentIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form of CharacteristicParentId, on the same column as the scalar property.
                SetFilter(TABLE_NAME, FieldNames.CharacteristicParentId, DbType.Int32, value, arithOperator, "CharacteristicParentIds", "CharacteristicParentIds")
            End Set
        End Property

        Property CustomerCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.CustomerCode, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.SupplierCode, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.SupplierId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Property CustomerId(Optional arithOperator As String = "=") As Integer
            Get
                ' Uses FieldNames.CustomerId, whose value CustomerID differs in case from this
                ' property's name; GetPropertysFieldName maps that name by literal.
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.CustomerId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.CustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property CustomerIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property

        Property PaymentGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, vw_OperationalCosts.FieldNames.PaymentGroupId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, vw_OperationalCosts.FieldNames.PaymentGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property PaymentGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form of PaymentGroupId, the last of the plural setters in this class.
                SetFilter(TABLE_NAME, FieldNames.PaymentGroupId, DbType.Int32, value, arithOperator, "PaymentGroupIds", "PaymentGroupIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names of the view. ObjectId and CustomerId hold the view's spellings ObjectID and
    ''' CustomerID, and each other constant equals its own name.
    ''' </summary>
    Public Class FieldNames
        Public Const OperationalCostObjectTypeId As String = "OperationalCostObjectTypeId"
        Public Const OperationalCostObjectTypeDescription As String = "OperationalCostObjectTypeDescription"
        Public Const ObjectId As String = "ObjectID"
        Public Const KeyId As String = "KeyId"
        Public Const Reference As String = "Reference"
        Public Const OperationalCostTypeId As String = "OperationalCostTypeId"
        Public Const ObjectDate As String = "ObjectDate"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const VendorId As String = "VendorId"
        Public Const VendorDescription As String = "VendorDescription"
        Public Const VendorRate As String = "VendorRate"
        Public Const VendorInvoiceNumber As String = "VendorInvoiceNumber"
        Public Const VendorDueDate As String = "VendorDueDate"
        Public Const VendorReference As String = "VendorReference"
        Public Const CurrentRate As String = "CurrentRate"
        Public Const Quantity As String = "Quantity"
        Public Const Exported As String = "Exported"
        Public Const CostTypeDescription As String = "CostTypeDescription"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const AccountingCode As String = "AccountingCode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const DespatchChargeToCustomer As String = "DespatchChargeToCustomer"
        Public Const CharacteristicParentId As String = "CharacteristicParentId"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierId As String = "SupplierId"
        Public Const CustomerId As String = "CustomerID"
        Public Const PaymentGroupId As String = "PaymentGroupId"

        ''' <summary>
        ''' Complete SELECT of all 29 columns in ToArray order, without the BIT cast that
        ''' ListAsDataTable applies to Exported.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
        " OperationalCostObjectTypeId, OperationalCostObjectTypeDescription, ObjectID, KeyId, Reference, OperationalCostTypeId, ObjectDate, FacilityDescription, SupplierDescription, VendorId, VendorDescription, VendorRate" & _
        ", VendorInvoiceNumber, VendorDueDate, VendorReference, CurrentRate, Quantity, Exported, CostTypeDescription, GstApplicable, AccountingCode, DeletedDate, DespatchChargeToCustomer, CharacteristicParentId" & _
        ", CustomerCode, SupplierCode, SupplierId, CustomerID, PaymentGroupId" & _
        " FROM dbo.vw_OperationalCosts"


        Public Shared Function ToArray() As String()
            ' This order has to stay in step with ListAsDataTableColumnIndex, ListAsDataTable's
            ' column list and OpenRecordSelect. A new column has to be added to each of these, and
            ' also to GetPropertysFieldName and FilterArguments if it is to be filterable.
            Return {OperationalCostObjectTypeId, OperationalCostObjectTypeDescription, ObjectId, KeyId, Reference, OperationalCostTypeId _
            , ObjectDate, FacilityDescription, SupplierDescription, VendorId, VendorDescription, VendorRate, VendorInvoiceNumber, VendorDueDate _
            , VendorReference, CurrentRate, Quantity, Exported, CostTypeDescription, GstApplicable, AccountingCode, DeletedDate _
            , DespatchChargeToCustomer, CharacteristicParentId, CustomerCode, SupplierCode, SupplierId, CustomerId, PaymentGroupId}
        End Function

    End Class

    ''' <summary>
    ''' Values run from 0 to 28 and match the column ordinals of ListAsDataTable's result, so
    ''' Exported is 17 and CustomerId is 27. ListAsGroupedDataTable returns a different 12-column
    ''' layout, where these indexes do not apply.
    ''' </summary>
    Enum ListAsDataTableColumnIndex
        OperationalCostObjectTypeId
        OperationalCostObjectTypeDescription
        ObjectId
        KeyId
        Reference
        OperationalCostTypeId
        ObjectDate
        FacilityDescription
        SupplierDescription
        VendorId
        VendorDescription
        VendorRate
        VendorInvoiceNumber
        VendorDueDate
        VendorReference
        CurrentRate
        Quantity
        Exported
        CostTypeDescription
        GstApplicable
        AccountingCode
        DeletedDate
        DespatchChargeToCustomer
        CharacteristicParentId
        CustomerCode
        SupplierCode
        SupplierId
        CustomerId
        PaymentGroupId
    End Enum

End Class
