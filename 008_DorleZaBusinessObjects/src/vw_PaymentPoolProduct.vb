' Queries the vw_PaymentPoolProduct view for pack rows and returns them as DataTables. A caller
' fills a nested FilterArguments, where each property setter records one condition keyed by
' TABLE_NAME and a FieldNames constant. The caller then passes it to ListAsDataTable or
' FetchListForPoolAssignment on an instance built with system arguments and a transaction. Both
' methods turn the filter into WHERE text with CreateWhereFromArrayList, build a command from the
' same filter and fill a DataTable through ExecuteDataTable; the pool assignment method then
' collapses the rows into summed groups in memory. The FieldNames constants, the 60-column SELECT,
' ToArray, the column index enum and GetPropertysFieldName all describe the same columns in the
' same order, so they must change together.
Imports System.Data.Common
Imports Torvovia.Core

''' <summary>
''' Data access for the vw_PaymentPoolProduct view: a full-column listing, a grouped listing for
''' pool assignment, and the column names and filters used to query the view. Nothing in this
''' class writes to the view.
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class vw_PaymentPoolProduct

    ''' <summary>
    ''' Maps a property name of this type to the view column it filters on, for use in filter
    ''' expressions. Several column names differ in case from the property name, such as PackId
    ''' to "PackID" and Tce to "TCE", so the constant is returned rather than the property name.
    ''' Any property without a case here throws NotSupportedException, so each new column needs
    ''' a new case.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        ' Matching uses m.Name alone, so the member's kind and declaring type are never checked:
        ' any member named "Weight" maps to "Weight". The list variants such as PackIds and
        ' PaymentRunIds, the four date range subs and TableName have no case here, so passing them
        ' throws. A Nothing argument fails with NullReferenceException as soon as m.Name is read,
        ' before any case is tried.
        Select Case m.Name

            ' Each case pairs a FilterArguments property name with its FieldNames constant, and
            ' the cases follow the column order of the SELECT. Even where the two spellings agree,
            ' as here, the value comes from FieldNames rather than from m.Name, so every case
            ' returns the view's own spelling.
            Case "PaymentRunId"
                Return FieldNames.PaymentRunId

            Case "PackId"
                ' Example: m.Name "PackId" returns "PackID", the spelling used by the view and
                ' both SELECT strings, which differs from the name passed in.
                Return FieldNames.PackId

            Case "ProductId"
                Return FieldNames.ProductId

            Case "ProduceId"
                Return FieldNames.ProduceId

            Case "VarietyId"
                Return FieldNames.VarietyId

            Case "GrowingRegionId"
                Return FieldNames.GrowingRegionId

            Case "PackrunId"
                Return FieldNames.PackrunId

            Case "SupplierId"
                Return FieldNames.SupplierId

            Case "SupplierModuleId"
                Return FieldNames.SupplierModuleId

            Case "GradeId"
                Return FieldNames.GradeId

            Case "HandlingUnitId"
                Return FieldNames.HandlingUnitId

            Case "ProductSizeId"
                Return FieldNames.ProductSizeId

            Case "ProductCode"
                Return FieldNames.ProductCode

            Case "ProductDescription"
                Return FieldNames.ProductDescription

            Case "HarvestDate"
                Return FieldNames.HarvestDate

            Case "PackNumber"
                Return FieldNames.PackNumber

            Case "ProduceCode"
                Return FieldNames.ProduceCode

            Case "ProduceDescription"
                Return FieldNames.ProduceDescription

            Case "VarietyCode"
                Return FieldNames.VarietyCode

            Case "VarietyDescription"
                Return FieldNames.VarietyDescription

            Case "GrowingRegionCode"
                Return FieldNames.GrowingRegionCode

            Case "GrowingRegionDescription"
                Return FieldNames.GrowingRegionDescription

            Case "SupplierCode"
                Return FieldNames.SupplierCode

            Case "SupplierDescription"
                Return FieldNames.SupplierDescription

            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode

            Case "SupplierModuleDescription"
                Return FieldNames.SupplierModuleDescription

            Case "GradeCode"
                Return FieldNames.GradeCode

            Case "GradeDescription"
                Return FieldNames.GradeDescription

            Case "FruitPerPack"
                Return FieldNames.FruitPerPack

            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode

            Case "ProductSizeDescription"
                Return FieldNames.ProductSizeDescription

            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode

            Case "HandlingUnitDescription"
                Return FieldNames.HandlingUnitDescription

            Case "Weight"
                Return FieldNames.Weight

            Case "Tce"
                ' Example: "Tce" returns "TCE". Echoing m.Name here would return "Tce" instead.
                Return FieldNames.Tce

            Case "Quantity"
                Return FieldNames.Quantity

            Case "PackingChargeApplicable"
                Return FieldNames.PackingChargeApplicable

            Case "PaymentRunNumber"
                Return FieldNames.PaymentRunNumber

            Case "GrowerPaymentApplicable"
                Return FieldNames.GrowerPaymentApplicable

            Case "PalletId"
                Return FieldNames.PalletId

            ' PackrunPaymentRunId is its own column, separate from PaymentRunId, so the two names
            ' map to different constants.
            Case "PackrunPaymentRunId"
                Return FieldNames.PackrunPaymentRunId

            Case "PackrunPaymentRunNumber"
                Return FieldNames.PackrunPaymentRunNumber

            Case "PackTypeId"
                Return FieldNames.PackTypeId

            ' Returns "ProductGroupID". The same case shift holds for PaymentMethodId, BrandId,
            ' CustomerId, PaymentRunStatusId and DespatchId further down.
            Case "ProductGroupId"
                Return FieldNames.ProductGroupId

            Case "ProductGroupDescription"
                Return FieldNames.ProductGroupDescription

            Case "InternalSalesPackrunId"
                Return FieldNames.InternalSalesPackrunId

            Case "PackedOnDate"
                Return FieldNames.PackedOnDate

            Case "WriteOffValue"
                Return FieldNames.WriteOffValue

            Case "PaymentMethodId"
                Return FieldNames.PaymentMethodId

            Case "PackrunDate"
                Return FieldNames.PackrunDate

            Case "BrandId"
                Return FieldNames.BrandId

            Case "CustomerId"
                Return FieldNames.CustomerId

            Case "PaymentPoolId"
                Return FieldNames.PaymentPoolId

            Case "PoolManuallyAssigned"
                Return FieldNames.PoolManuallyAssigned

            Case "DespatchDate"
                Return FieldNames.DespatchDate

            Case "PaymentPoolCode"
                Return FieldNames.PaymentPoolCode

            Case "PaymentRunStatusId"
                Return FieldNames.PaymentRunStatusId

            Case "PaymentPoolColour"
                Return FieldNames.PaymentPoolColour

            Case "DespatchId"
                Return FieldNames.DespatchId

            Case "DespatchRef"
                Return FieldNames.DespatchRef

            Case Else
                ' The message names the rejected member, so a caller that builds filter
                ' expressions from arbitrary properties gets this exception, never a Nothing or
                ' empty column name.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the type name, not any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' GetType reports the runtime type, so an instance of a derived class would return that
        ' class's name.
        Return Me.GetType().Name
    End Function


#Region "Declarations"

    ''' <summary>
    ''' Set only in the constructor and read by both listing methods.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Like mSysArgs, this is set only in the constructor. The same transaction object goes to both
    ''' CreateCommand and ExecuteDataTable, so building and running each command use one
    ''' transaction.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' TABLE_NAME also keys every filter in FilterArguments and every RadPropertyKey attribute,
    ''' so changing it changes which table those filters name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PaymentPoolProduct"

#End Region


    ''' <summary>
    ''' Instance-level access to TABLE_NAME; every instance returns the same constant.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property


#Region "Other Code"
    ''' <summary>
    ''' Returns a DataTable containing all records that match the specified filter.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' fromClause and orderByClause stay empty, so the view is the only source and rows
        ' come back in no guaranteed order.
        Dim fromClause As String = String.Empty
        ' Starts empty and is replaced by the text CreateWhereFromArrayList builds from
        ' filterArgs. That call runs before the Try, so an exception it throws reaches the caller
        ' with its own type.
        Dim whereClause As String = String.Empty
        Dim orderByClause As String = String.Empty

        ' The column order here must match FieldNames.ToArray, FieldNames.OpenRecordSelect and
        ' ListAsDataTableColumnIndex, which address the same 60 columns by position, 0 to 59.
        ' Inserting or moving a column shifts every later index in all of them.
        Const SELECT_STATMENT As String = "SELECT  dbo.vw_PaymentPoolProduct.PaymentRunId, dbo.vw_PaymentPoolProduct.PackID, dbo.vw_PaymentPoolProduct.ProductId, dbo.vw_PaymentPoolProduct.ProduceId, dbo.vw_PaymentPoolProduct.VarietyId, dbo.vw_PaymentPoolProduct.GrowingRegionId, dbo.vw_PaymentPoolProduct.PackrunId, dbo.vw_PaymentPoolProduct.SupplierId, dbo.vw_PaymentPoolProduct.SupplierModuleId, dbo.vw_PaymentPoolProduct.GradeId, dbo.vw_PaymentPoolProduct.HandlingUnitId, dbo.vw_PaymentPoolProduct.ProductSizeId, dbo.vw_PaymentPoolProduct.ProductCode, dbo.vw_PaymentPoolProduct.ProductDescription, dbo.vw_PaymentPoolProduct.HarvestDate, dbo.vw_PaymentPoolProduct.PackNumber, dbo.vw_PaymentPoolProduct.ProduceCode, dbo.vw_PaymentPoolProduct.ProduceDescription, dbo.vw_PaymentPoolProduct.VarietyCode, dbo.vw_PaymentPoolProduct.VarietyDescription, dbo.vw_PaymentPoolProduct.GrowingRegionCode, dbo.vw_PaymentPoolProduct.GrowingRegionDescription, dbo.vw_PaymentPoolProduct.SupplierCode, dbo.vw_PaymentPoolProduct.SupplierDescription, dbo.vw_PaymentPoolProduct.SupplierModuleCode, dbo.vw_PaymentPoolProduct.SupplierModuleDescription, dbo.vw_PaymentPoolProduct.GradeCode, dbo.vw_PaymentPoolProduct.GradeDescription, dbo.vw_PaymentPoolProduct.FruitPerPack, dbo.vw_PaymentPoolProduct.ProductSizeCode, dbo.vw_PaymentPoolProduct.ProductSizeDescription, dbo.vw_PaymentPoolProduct.HandlingUnitCode, dbo.vw_PaymentPoolProduct.HandlingUnitDescription, dbo.vw_PaymentPoolProduct.Weight, dbo.vw_PaymentPoolProduct.TCE, dbo.vw_PaymentPoolProduct.Quantity, dbo.vw_PaymentPoolProduct.PackingChargeApplicable, dbo.vw_PaymentPoolProduct.PaymentRunNumber, dbo.vw_PaymentPoolProduct.GrowerPaymentApplicable, dbo.vw_PaymentPoolProduct.PalletId, dbo.vw_PaymentPoolProduct.PackrunPaymentRunId, dbo.vw_PaymentPoolProduct.PackrunPaymentRunNumber, dbo.vw_PaymentPoolProduct.PackTypeId, dbo.vw_PaymentPoolProduct.ProductGroupID, dbo.vw_PaymentPoolProduct.ProductGroupDescription, dbo.vw_PaymentPoolProduct.InternalSalesPackrunId, dbo.vw_PaymentPoolProduct.PackedOnDate, dbo.vw_PaymentPoolProduct.WriteOffValue, dbo.vw_PaymentPoolProduct.PaymentMethodID, dbo.vw_PaymentPoolProduct.PackrunDate, dbo.vw_PaymentPoolProduct.BrandID, dbo.vw_PaymentPoolProduct.CustomerID, dbo.vw_PaymentPoolProduct.PaymentPoolId, dbo.vw_PaymentPoolProduct.PoolManuallyAssigned, dbo.vw_PaymentPoolProduct.DespatchDate, dbo.vw_PaymentPoolProduct.PaymentPoolCode, dbo.vw_PaymentPoolProduct.PaymentRunStatusID, dbo.vw_PaymentPoolProduct.PaymentPoolColour, dbo.vw_PaymentPoolProduct.DespatchID, dbo.vw_PaymentPoolProduct.DespatchRef FROM dbo.vw_PaymentPoolProduct"

        ' The WHERE text is built from filterArgs, which is passed again to CreateCommand
        ' along with it.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Declared outside the Using block so that the filled table outlives the command that
        ' produced it.
        Dim dt As DataTable
        ' The Try covers command creation and execution, so a failure in either one is rewrapped
        ' by the Catch below.
        Try
            ' The command is disposed as soon as the table is filled. The DataTable stays
            ' usable afterwards because it holds its rows in memory.
            Using selectCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SELECT_STATMENT, whereClause, orderByClause, fromClause)
                ' Runs the command with the same system arguments and transaction it was created
                ' with. The table's column names come from the SELECT list, so they follow the
                ' view's spelling, for example "PackID" and "TCE".
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, selectCommand)
            End Using

            Return dt

        Catch ex As Exception
            ' As in the pool assignment listing, only the message of the original exception
            ' reaches the caller, wrapped in a plain Exception.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Keeps the system arguments and transaction for every query this instance runs. Both are
    ''' passed unchanged to the data helpers by each listing method.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        ' Stored as given, with no check. A Nothing sysArgs or transaction is simply passed on to
        ' the data helpers when a listing runs.
        Me.mSysArgs = sysArgs
        ' A transaction passed here ties every query of this instance to it. No code in this class
        ' commits, rolls back or disposes it.
        Me.mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns one row per distinct combination of product, variety, grade, supplier, harvest
    ''' and packed dates, despatch reference, pool and manual-assignment flag among the packs
    ''' matching filterArgs. Quantity, weight and TCE are summed and the contributing pack ids
    ''' are listed. The grouping runs in memory after every matching row has been loaded.
    ''' </summary>
    Public Function FetchListForPoolAssignment(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        ' No ORDER BY and no extra FROM text. The SELECT below names the view without the dbo
        ' prefix that the full listing uses.
        Dim orderByClause As String = String.Empty
        Dim fromClause As String = String.Empty

        ' The empty PackIds column is selected only so that the cloned result table has a slot
        ' for the comma-joined pack ids filled in below. Without it, the assignment to
        ' row.Item("PackIds") has no column to write to. PackID is still selected per pack,
        ' but after grouping each line keeps only the first pack's id in that column.
        Const SELECT_STATMENT As String = "SELECT ProductCode
, ProductDescription
, VarietyCode
, GradeCode
, SupplierCode
, HarvestDate
, PackedOnDate
, DespatchDate
, PaymentPoolCode
, PaymentPoolColour
, Weight
, TCE
, Quantity
, PoolManuallyAssigned
, PackID
, '' AS PackIds
, DespatchRef
FROM vw_PaymentPoolProduct"
        ' Built before the Try, as in ListAsDataTable. An exception while building the WHERE text
        ' therefore reaches the caller unwrapped, unlike failures inside the Try.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' Holds every matching pack row before grouping, so memory use grows with the number
            ' of packs the filter lets through, not with the number of grouped lines returned.
            Dim dt As DataTable
            ' Same sequence as ListAsDataTable: the command is built from the filter and the WHERE
            ' text, executed, and disposed before the grouping starts.
            Using selectCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs,
                                                     SELECT_STATMENT, whereClause, orderByClause, fromClause)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, selectCommand)
            End Using

            ' Clone copies the schema only, so the grouped table has the same columns and
            ' types as the query result, including PackIds, but starts with no rows.
            Dim dtNew As DataTable = dt.Clone

            ' Rows are grouped by value on these ten columns, so two packs that differ in any
            ' one of them stay on separate lines. DespatchDate and PaymentPoolColour are not
            ' part of the key, so a grouped line shows the values of its first pack. Null
            ' cells hold DBNull.Value, which equals itself, so packs with nulls in the same
            ' key columns fall into one group. Groups come out in the order their first row
            ' appears. No ORDER BY is given, so that order is whatever the database returns.
            Dim grps = dt.AsEnumerable.GroupBy(Function(g) New With {Key .pcode = g.Item("ProductCode"), Key .pdes = g.Item("ProductDescription"),
                                                                     Key .variety = g.Item("VarietyCode"), Key .grade = g.Item("GradeCode"),
                                                                     Key .supplier = g.Item("SupplierCode"), Key .harvestDate = g.Item("HarvestDate"), Key .packDate = g.Item("PackedOnDate"),
                                                                     Key .despatchRef = g.Item("DespatchRef"), Key .pool = g.Item("PaymentPoolCode"), Key .manassigned = g.Item("PoolManuallyAssigned")})

            ' Each group yields exactly one output row. Example: packs A and B share all ten key
            ' values with pool P1, and pack C is identical except for pool P2. The result is two
            ' rows, one for A and B and one for C.
            For Each grp In grps
                ' NewRow gives a detached row with dtNew's columns. The row joins the table only
                ' at Rows.Add below, so a failure while filling it adds nothing to dtNew.
                Dim row As DataRow = dtNew.NewRow
                ' Copies every column from the first pack of the group. Quantity, Weight, TCE
                ' and PackIds are overwritten on the next lines; every other column keeps the
                ' first pack's value.
                row.ItemArray = grp.First.ItemArray
                ' Example: three packs with quantities 10, 12 and 8 give one line with
                ' Quantity 30. Weight and TCE are summed the same way.
                row.Item("Quantity") = grp.Sum(Function(r) r.NzDec("Quantity"))
                ' Each sum is a Decimal that replaces the first pack's value in the copied row. A
                ' total beyond the Decimal range throws OverflowException, which the Catch turns
                ' into a plain Exception.
                row.Item("Weight") = grp.Sum(Function(r) r.NzDec("Weight"))
                ' TCE is read and written under the SELECT's spelling "TCE", the same value
                ' FieldNames.Tce holds.
                row.Item("TCE") = grp.Sum(Function(r) r.NzDec("TCE"))
                ' Pack ids are joined with commas in group order; for example, packs 101, 102
                ' and 103 give "101,102,103". The joined string grows with the number of packs
                ' in the group.
                row.Item("PackIds") = String.Join(",", grp.Select(Function(x) x.NzStr("PackId")))

                ' The row is added only after all four overwrites, so each stored row already
                ' holds the summed quantities and the joined id list.
                dtNew.Rows.Add(row)

            Next

            ' An empty query result gives an empty table with the full schema, not Nothing.
            Return dtNew
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message. The
            ' original exception type and stack trace are not passed on, so a catch block
            ' cannot tell a database error from a grouping error by type.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region


#Region "FilterArguments class"
    ''' <summary>
    ''' Filter set for this view. Each scalar property records one condition on its column with
    ''' the given operator, which defaults to "=". Each plural List property records a filter on
    ''' the same column built from a list of values.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' PaymentRunId is the only property in this class with a DisplayName attribute, and its
        ''' value is the string "False". The getter ignores arithOperator; only the setter passes it
        ''' on.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PaymentRunId)> _
     Public Overloads Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentRunId, Nothing)
            End Get
            Set(value As Integer)
                ' Example: PaymentRunId(">=") = 5 hands column PaymentRunId, DbType.Int32, value 5
                ' and operator ">=" to SetFilter. Without the argument the operator is "=".
                SetFilter(TABLE_NAME, FieldNames.PaymentRunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Targets the same column as PaymentRunId and takes a list of ids instead of one
        ''' value.
        ''' </summary>
        Public WriteOnly Property PaymentRunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The two trailing arguments repeat the property name. Every list property in this
                ' class passes its own name twice in this way.
                SetFilter(TABLE_NAME, FieldNames.PaymentRunId, DbType.Int32, value, arithOperator, "PaymentRunIds", "PaymentRunIds")
            End Set
        End Property

        ''' <summary>
        ''' PackId filters the column spelled "PackID" through FieldNames.PackId, the same constant
        ''' the attribute uses.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PackId)> _
     Public Overloads Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only, so a list filter can be set but not read back through this class. No list
        ''' property carries a RadPropertyKey attribute.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.ProductId)> _
     Public Overloads Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Example: ProductIds = New List(Of Integer) From {3, 7} passes both ids, DbType.Int32 and
        ''' the default "=" to SetFilter for the ProductId column.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' ProduceId and ProductId are distinct columns, each with its own constant. Setting one
        ''' when the other is meant filters the wrong column and raises no error here.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.ProduceId)> _
     Public Overloads Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        ''' <summary>
        ''' The grouped listing keys on VarietyCode, not VarietyId. A VarietyId filter narrows which
        ''' packs are loaded but does not change how they group.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.VarietyId)> _
     Public Overloads Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A Nothing or empty list is passed straight to SetFilter; nothing here checks the list or
        ''' its count.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' The growing region columns are not among the grouped listing's 17 columns. Filtering on
        ''' them there only narrows which packs are summed.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.GrowingRegionId)> _
     Public Overloads Property GrowingRegionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GrowingRegionId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GrowingRegionIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionId, DbType.Int32, value, arithOperator, "GrowingRegionIds", "GrowingRegionIds")
            End Set
        End Property

        ''' <summary>
        ''' PackrunId, PackrunDate and PackrunPaymentRunId are three separate columns, each with its
        ''' own filter property.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PackrunId)> _
     Public Overloads Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.SupplierId)> _
     Public Overloads Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The grouped listing groups on SupplierCode. Filtering several supplier ids therefore
        ''' still yields separate grouped rows for each supplier code present.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.SupplierModuleId)> _
     Public Overloads Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierModuleId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.GradeId)> _
     Public Overloads Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.HandlingUnitId)> _
     Public Overloads Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.ProductSizeId)> _
     Public Overloads Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductSizeId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        ''' <summary>
        ''' String columns have only this single-value form; the class has no List(Of String)
        ''' property.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.ProductCode)> _
     Public Overloads Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, Nothing)
            End Get
            Set(value As String)
                ' AnsiString sends the value as a non-Unicode string parameter, the form that
                ' matches a varchar column.
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Example: ProductDescription("LIKE") = "%Apple%" hands "LIKE" to SetFilter as the
        ''' operator. Whether that operator is accepted is decided there, not here.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.ProductDescription)> _
     Public Overloads Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sent as DbType.DateTime with whatever time part the value carries. HarvestDateRangeSet
        ''' below sets a from and to pair on the same column instead.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.HarvestDate)> _
     Public Overloads Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.HarvestDate, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters HarvestDate between fromDate and toDate through SetDateRange instead of a
        ''' single-value comparison.
        ''' </summary>
        Overloads Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Both bounds are passed to SetDateRange unchanged and in this order. Nothing here
            ' checks that fromDate is before toDate.
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' PackNumber is typed String and sent as AnsiString, unlike the Int32 id columns.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PackNumber)> _
     Public Overloads Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackNumber, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.ProduceCode)> _
     Public Overloads Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.ProduceDescription)> _
     Public Overloads Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.VarietyCode)> _
     Public Overloads Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.VarietyDescription)> _
     Public Overloads Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.GrowingRegionCode)> _
     Public Overloads Property GrowingRegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowingRegionCode, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.GrowingRegionDescription)> _
     Public Overloads Property GrowingRegionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowingRegionDescription, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierCode is both a filter column and one of the grouping keys. With the default "=",
        ''' every grouped row then carries the one filtered code.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.SupplierCode)> _
     Public Overloads Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.SupplierDescription)> _
     Public Overloads Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.SupplierModuleCode)> _
     Public Overloads Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.SupplierModuleDescription)> _
     Public Overloads Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleDescription, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.GradeCode)> _
     Public Overloads Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.GradeDescription)> _
     Public Overloads Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FruitPerPack is an Int32 filter with no list form. PaymentRunNumber,
        ''' PackrunPaymentRunNumber and PaymentPoolColour are the other Int32 filters without one.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.FruitPerPack)> _
     Public Overloads Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitPerPack, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.ProductSizeCode)> _
     Public Overloads Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.ProductSizeDescription)> _
     Public Overloads Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeDescription, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.HandlingUnitCode)> _
     Public Overloads Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.HandlingUnitDescription)> _
     Public Overloads Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Example: Weight("&lt;") = 0.5D records a Weight condition with operator "&lt;" and value
        ''' 0.5, sent as DbType.Decimal.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.Weight)> _
     Public Overloads Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, Nothing)
            End Get
            Set(value As Decimal)
                ' Weight, TCE, Quantity and WriteOffValue filter as Decimal. Quantity, Weight
                ' and TCE are the same three columns the pool assignment listing sums per
                ' group.
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property Tce keys its filter on "TCE" through FieldNames.Tce, the spelling
        ''' FetchListForPoolAssignment also reads and writes.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.Tce)> _
    Public Overloads Property Tce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Tce, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Tce, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The filter applies to each pack row in the database, before the in-memory grouping.
        ''' Example: Quantity("&gt;") = 5 keeps only packs above 5, so three packs of 4 each are all
        ''' excluded and never form a group of 12.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.Quantity)> _
     Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters go as DbType.Boolean. PackingChargeApplicable, GrowerPaymentApplicable
        ''' and PoolManuallyAssigned are the three in this class.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PackingChargeApplicable)> _
     Public Overloads Property PackingChargeApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.PackingChargeApplicable, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.PackingChargeApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PaymentRunNumber is a column separate from PaymentRunId and has only the single-value
        ''' form.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PaymentRunNumber)> _
     Public Overloads Property PaymentRunNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentRunNumber, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentRunNumber, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.GrowerPaymentApplicable)> _
     Public Overloads Property GrowerPaymentApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GrowerPaymentApplicable, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.GrowerPaymentApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PalletId)> _
     Public Overloads Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' PackrunPaymentRunId is a different column from PaymentRunId, so setting one does not
        ''' filter on the other.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PackrunPaymentRunId)> _
     Public Overloads Property PackrunPaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunPaymentRunId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunPaymentRunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunPaymentRunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackrunPaymentRunId, DbType.Int32, value, arithOperator, "PackrunPaymentRunIds", "PackrunPaymentRunIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PackrunPaymentRunNumber)> _
     Public Overloads Property PackrunPaymentRunNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunPaymentRunNumber, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunPaymentRunNumber, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PackTypeId)> _
     Public Overloads Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackTypeId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' The view spells this column "ProductGroupID". Both the attribute and SetFilter use the
        ''' constant, not the property name.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.ProductGroupId)> _
     Public Overloads Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductGroupId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.ProductGroupDescription)> _
     Public Overloads Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductGroupDescription, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductGroupDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.InternalSalesPackrunId)> _
     Public Overloads Property InternalSalesPackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InternalSalesPackrunId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.InternalSalesPackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property InternalSalesPackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.InternalSalesPackrunId, DbType.Int32, value, arithOperator, "InternalSalesPackrunIds", "InternalSalesPackrunIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PackedOnDate)> _
     Public Overloads Property PackedOnDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackedOnDate, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters PackedOnDate between fromDate and toDate through SetDateRange.
        ''' </summary>
        Overloads Sub PackedOnDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Same pattern as HarvestDateRangeSet, applied to PackedOnDate. fromDate and toDate
            ' are passed unchanged and in that order.
            SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' WriteOffValue can be filtered, but the grouped listing does not select it, so its values
        ''' appear only in ListAsDataTable results.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.WriteOffValue)> _
     Public Overloads Property WriteOffValue(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.WriteOffValue, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.WriteOffValue, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Keyed on "PaymentMethodID". The list form below writes to the same column.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PaymentMethodId)> _
     Public Overloads Property PaymentMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentMethodId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PaymentMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PaymentMethodId, DbType.Int32, value, arithOperator, "PaymentMethodIds", "PaymentMethodIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PackrunDate)> _
     Public Overloads Property PackrunDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackrunDate, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.PackrunDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters PackrunDate between fromDate and toDate through SetDateRange.
        ''' </summary>
        Overloads Sub PackrunDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' PackrunDate is not selected by the grouped listing, so this range only narrows which
            ' packs that listing groups.
            SetDateRange(TABLE_NAME, FieldNames.PackrunDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' BrandId and CustomerId map to view columns spelled BrandID and CustomerID.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.BrandId)> _
     Public Overloads Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BrandId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.CustomerId)> _
     Public Overloads Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property

        ''' <summary>
        ''' Filters by pool id, while the grouped listing groups on PaymentPoolCode and does not
        ''' select the id column.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PaymentPoolId)> _
     Public Overloads Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentPoolId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentPoolId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Several pool ids can be passed at once; grouped rows still separate by PaymentPoolCode.
        ''' </summary>
        Public WriteOnly Property PaymentPoolIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PaymentPoolId, DbType.Int32, value, arithOperator, "PaymentPoolIds", "PaymentPoolIds")
            End Set
        End Property

        ''' <summary>
        ''' Also a grouping key in the pool assignment listing. An "=" filter here leaves a single
        ''' value of this flag across every grouped row.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PoolManuallyAssigned)> _
     Public Overloads Property PoolManuallyAssigned(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.PoolManuallyAssigned, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.PoolManuallyAssigned, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.DespatchDate)> _
     Public Overloads Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DespatchDate, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters DespatchDate between fromDate and toDate through SetDateRange.
        ''' </summary>
        Overloads Sub DespatchDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' DespatchDate is not a grouping key. A grouped row shows its first pack's despatch
            ' date even when its packs' dates differ within this range.
            SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' String filter on the same column the grouped listing uses as a key and copies into every
        ''' grouped row.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PaymentPoolCode)> _
     Public Overloads Property PaymentPoolCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentPoolCode, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PaymentPoolCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Keyed on "PaymentRunStatusID". The list form below accepts several status ids for this
        ''' column.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PaymentRunStatusId)> _
     Public Overloads Property PaymentRunStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentRunStatusId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentRunStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PaymentRunStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PaymentRunStatusId, DbType.Int32, value, arithOperator, "PaymentRunStatusIds", "PaymentRunStatusIds")
            End Set
        End Property

        ''' <summary>
        ''' The pool colour is filtered as a 32-bit integer, and the grouped listing copies it
        ''' from the first pack of each group.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.PaymentPoolColour)> _
     Public Overloads Property PaymentPoolColour(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentPoolColour, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentPoolColour, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DespatchId is an Int32 column separate from the string DespatchRef, which the grouped
        ''' listing groups on.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.DespatchId)> _
     Public Overloads Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        ''' <summary>
        ''' Sent as AnsiString. This is the last filter property and matches the last column, index
        ''' 59.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_PaymentPoolProduct.FieldNames.DespatchRef)> _
     Public Overloads Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchRef, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class


#End Region

    ''' <summary>
    ''' Column names as they appear in the view. SQL text and DataRow lookups use these values,
    ''' not the member names. Several values differ in case from their member: PackID, TCE,
    ''' ProductGroupID, PaymentMethodID, BrandID, CustomerID, PaymentRunStatusID and DespatchID.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' The values are exact column spellings. FetchListForPoolAssignment uses string literals
        ''' such as "ProductCode" and "TCE" instead of these constants, so changing a value here
        ''' does not change that method.
        ''' </summary>
        Public Const PaymentRunId As String = "PaymentRunId"
        Public Const PackId As String = "PackID"
        Public Const ProductId As String = "ProductId"
        Public Const ProduceId As String = "ProduceId"
        Public Const VarietyId As String = "VarietyId"
        Public Const GrowingRegionId As String = "GrowingRegionId"
        Public Const PackrunId As String = "PackrunId"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const GradeId As String = "GradeId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PackNumber As String = "PackNumber"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const GrowingRegionCode As String = "GrowingRegionCode"
        Public Const GrowingRegionDescription As String = "GrowingRegionDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const Weight As String = "Weight"
        Public Const Tce As String = "TCE"
        Public Const Quantity As String = "Quantity"
        Public Const PackingChargeApplicable As String = "PackingChargeApplicable"
        Public Const PaymentRunNumber As String = "PaymentRunNumber"
        Public Const GrowerPaymentApplicable As String = "GrowerPaymentApplicable"
        Public Const PalletId As String = "PalletId"
        Public Const PackrunPaymentRunId As String = "PackrunPaymentRunId"
        Public Const PackrunPaymentRunNumber As String = "PackrunPaymentRunNumber"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const InternalSalesPackrunId As String = "InternalSalesPackrunId"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const WriteOffValue As String = "WriteOffValue"
        Public Const PaymentMethodId As String = "PaymentMethodID"
        Public Const PackrunDate As String = "PackrunDate"
        Public Const BrandId As String = "BrandID"
        Public Const CustomerId As String = "CustomerID"
        Public Const PaymentPoolId As String = "PaymentPoolId"
        Public Const PoolManuallyAssigned As String = "PoolManuallyAssigned"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const PaymentPoolCode As String = "PaymentPoolCode"
        Public Const PaymentRunStatusId As String = "PaymentRunStatusID"
        Public Const PaymentPoolColour As String = "PaymentPoolColour"
        Public Const DespatchId As String = "DespatchID"
        ''' <summary>
        ''' Last constant. FetchListForPoolAssignment selects and groups on DespatchRef by its
        ''' literal name.
        ''' </summary>
        Public Const DespatchRef As String = "DespatchRef"
        ''' <summary>
        ''' Lists the same 60 columns in the same order as the ListAsDataTable SELECT, written
        ''' without the table prefix.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentRunId, PackID, ProductId, ProduceId, VarietyId, GrowingRegionId, PackrunId, SupplierId, SupplierModuleId, GradeId, HandlingUnitId, ProductSizeId, ProductCode, ProductDescription, HarvestDate, PackNumber, ProduceCode, ProduceDescription, VarietyCode, VarietyDescription, GrowingRegionCode, GrowingRegionDescription, SupplierCode, SupplierDescription, SupplierModuleCode, SupplierModuleDescription, GradeCode, GradeDescription, FruitPerPack, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, Weight, TCE, Quantity, PackingChargeApplicable, PaymentRunNumber, GrowerPaymentApplicable, PalletId, PackrunPaymentRunId, PackrunPaymentRunNumber, PackTypeId, ProductGroupID, ProductGroupDescription, InternalSalesPackrunId, PackedOnDate, WriteOffValue, PaymentMethodID, PackrunDate, BrandID, CustomerID, PaymentPoolId, PoolManuallyAssigned, DespatchDate, PaymentPoolCode, PaymentRunStatusID, PaymentPoolColour, DespatchID, DespatchRef FROM dbo.vw_PaymentPoolProduct"

        ''' <summary>
        ''' Returns the column names in SELECT order, so each name's position equals its
        ''' ListAsDataTableColumnIndex value. A new column must be added at the same place here,
        ''' in both SELECT strings and in the enum.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' A new list is built on every call, so each caller gets its own 60-element array and
            ' changing it affects no other caller.
            Dim list As New List(Of String)
            ' Adds start at index 0 with PaymentRunId, so the i-th Add lands at position i, the
            ' value of the matching enum member.
            list.Add(PaymentRunId)
            list.Add(PackId)
            list.Add(ProductId)
            list.Add(ProduceId)
            list.Add(VarietyId)
            list.Add(GrowingRegionId)
            list.Add(PackrunId)
            list.Add(SupplierId)
            list.Add(SupplierModuleId)
            list.Add(GradeId)
            list.Add(HandlingUnitId)
            list.Add(ProductSizeId)
            list.Add(ProductCode)
            list.Add(ProductDescription)
            list.Add(HarvestDate)
            list.Add(PackNumber)
            list.Add(ProduceCode)
            list.Add(ProduceDescription)
            list.Add(VarietyCode)
            list.Add(VarietyDescription)
            list.Add(GrowingRegionCode)
            list.Add(GrowingRegionDescription)
            list.Add(SupplierCode)
            list.Add(SupplierDescription)
            list.Add(SupplierModuleCode)
            list.Add(SupplierModuleDescription)
            list.Add(GradeCode)
            list.Add(GradeDescription)
            list.Add(FruitPerPack)
            list.Add(ProductSizeCode)
            list.Add(ProductSizeDescription)
            list.Add(HandlingUnitCode)
            list.Add(HandlingUnitDescription)
            ' Position 33, matching ListAsDataTableColumnIndex.Weight = 33.
            list.Add(Weight)
            ' Position 34 holds "TCE", the constant's value, not the member name Tce.
            list.Add(Tce)
            list.Add(Quantity)
            list.Add(PackingChargeApplicable)
            list.Add(PaymentRunNumber)
            list.Add(GrowerPaymentApplicable)
            list.Add(PalletId)
            list.Add(PackrunPaymentRunId)
            list.Add(PackrunPaymentRunNumber)
            list.Add(PackTypeId)
            list.Add(ProductGroupId)
            list.Add(ProductGroupDescription)
            list.Add(InternalSalesPackrunId)
            list.Add(PackedOnDate)
            list.Add(WriteOffValue)
            list.Add(PaymentMethodId)
            list.Add(PackrunDate)
            list.Add(BrandId)
            list.Add(CustomerId)
            list.Add(PaymentPoolId)
            list.Add(PoolManuallyAssigned)
            list.Add(DespatchDate)
            list.Add(PaymentPoolCode)
            list.Add(PaymentRunStatusId)
            list.Add(PaymentPoolColour)
            list.Add(DespatchId)
            ' Position 59, the last one; the returned array has length 60.
            list.Add(DespatchRef)
            Return list.ToArray
        End Function

    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the ListAsDataTable result; for example, Weight
    ''' is column 33 and DespatchRef is the last, 59. These indices apply only to that method's
    ''' SELECT, not to FetchListForPoolAssignment, whose 17 columns come in a different order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' Example: dt.Rows(0)(CInt(ListAsDataTableColumnIndex.Quantity)) reads position 35, the
        ''' Quantity column of a ListAsDataTable result.
        ''' </summary>
        PaymentRunId = 0
        ''' <summary>
        ''' Index 1 is the column the SELECT returns as PackID.
        ''' </summary>
        PackId = 1
        ProductId = 2
        ProduceId = 3
        VarietyId = 4
        GrowingRegionId = 5
        PackrunId = 6
        SupplierId = 7
        SupplierModuleId = 8
        GradeId = 9
        HandlingUnitId = 10
        ProductSizeId = 11
        ProductCode = 12
        ProductDescription = 13
        ''' <summary>
        ''' The four date columns HarvestDate, PackedOnDate, PackrunDate and DespatchDate sit at 14,
        ''' 46, 49 and 54.
        ''' </summary>
        HarvestDate = 14
        PackNumber = 15
        ProduceCode = 16
        ProduceDescription = 17
        VarietyCode = 18
        VarietyDescription = 19
        GrowingRegionCode = 20
        GrowingRegionDescription = 21
        SupplierCode = 22
        SupplierDescription = 23
        SupplierModuleCode = 24
        SupplierModuleDescription = 25
        GradeCode = 26
        GradeDescription = 27
        FruitPerPack = 28
        ProductSizeCode = 29
        ProductSizeDescription = 30
        HandlingUnitCode = 31
        HandlingUnitDescription = 32
        ''' <summary>
        ''' Weight, Tce and Quantity are 33, 34 and 35 here. In FetchListForPoolAssignment's result
        ''' the same columns sit at 10, 11 and 12.
        ''' </summary>
        Weight = 33
        Tce = 34
        Quantity = 35
        PackingChargeApplicable = 36
        PaymentRunNumber = 37
        GrowerPaymentApplicable = 38
        PalletId = 39
        PackrunPaymentRunId = 40
        PackrunPaymentRunNumber = 41
        PackTypeId = 42
        ProductGroupId = 43
        ProductGroupDescription = 44
        InternalSalesPackrunId = 45
        PackedOnDate = 46
        WriteOffValue = 47
        PaymentMethodId = 48
        PackrunDate = 49
        BrandId = 50
        CustomerId = 51
        PaymentPoolId = 52
        PoolManuallyAssigned = 53
        DespatchDate = 54
        PaymentPoolCode = 55
        PaymentRunStatusId = 56
        PaymentPoolColour = 57
        DespatchId = 58
        ''' <summary>
        ''' DespatchRef = 59 is the last index. A column appended to the SELECT would take position
        ''' 60, and ToArray and GetPropertysFieldName would need matching entries.
        ''' </summary>
        DespatchRef = 59
    End Enum


End Class
