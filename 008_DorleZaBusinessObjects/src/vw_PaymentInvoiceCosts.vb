' Reads rows from the database view dbo.vw_PaymentInvoiceCosts into a DataTable, and supplies the
' filter object, name mappings and column positions that callers use around that read. A caller
' fills a FilterArguments, whose setters record a column string, a DbType, a value and an operator
' through the base class. The caller then passes it to ListAsDataTable on an instance built with
' system arguments and a transaction. ListAsDataTable turns the recorded filters into a WHERE
' clause and runs a fixed list of 59 columns. The same column strings appear in the SELECT text,
' GetPropertysFieldName, the filter properties, FieldNames, OpenRecordSelect and
' ListAsDataTableColumnIndex, and they must all stay in agreement.
Imports System.ComponentModel
Imports System.Reflection
Imports Torvovia.Core.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Diagnostics.CodeAnalysis
Imports System.Runtime.Serialization
Imports Z.BulkOperations
Imports DorleZa.BusinessObjects.Interfaces

''' <summary>
''' The class is marked DataContract but no member carries DataMember. DataContractSerializer
''' therefore writes none of its fields, so the held system arguments and transaction are never
''' serialized.
''' </summary>
<DataContract()>
Public Class vw_PaymentInvoiceCosts


#Region " Private Members "

    ''' <summary>
    ''' Passed to every Torvovia.Core.Data call made by ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments


    ''' <summary>
    ''' Whatever transaction the constructor received; it is handed to both command creation and
    ''' execution.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' The view name used by the RadPropertyKey attributes, every FilterArguments getter and
    ''' setter, OpenRecordSelect and TableName. ListAsDataTable spells the name out in its own SQL
    ''' instead of using this constant.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PaymentInvoiceCosts"

    ''' <summary>
    ''' Maps a filter property's member name to the view column that property filters. Most names
    ''' pass through unchanged. The exceptions differ only in case, such as PaymentRunId giving
    ''' "PaymentRunID". The returned name must match the column string that the property's own
    ''' getter and setter use. If it does not, an expression built from the property names a column
    ''' the setters never wrote. Passing Nothing fails on m.Name with a NullReferenceException
    ''' before any case is tried.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Not assigned at declaration. Each matched case sets it, and Case Else throws instead of
        ' falling through, so the Return below never hands back Nothing.
        Dim result As String
        ' Only the member's name string is compared, and the member's declaring type is never
        ' checked. A MemberInfo taken from some other class whose property happens to be called
        ' Total therefore maps to this view's Total column just the same.
        Select Case m.Name
            ' The property ends in "Id" but the column is spelled "ID". ChargeMethodId and
            ' PaymentMethodId follow the same pattern, and GstApplicable maps to "GSTApplicable".
            Case "PaymentRunId"
                result = "PaymentRunID"

            Case "PaymentPoolId"
                ' Identity cases like this are still required. Without this line PaymentPoolId
                ' would reach Case Else and throw, even though its column name needs no change.
                result = "PaymentPoolId"

            Case "SupplierId"
                ' SupplierId maps to the column at position 2 of the SELECT list that
                ' ListAsDataTable runs, which is ListAsDataTableColumnIndex.SupplierId.
                result = "SupplierId"

            Case "EntityId"
                result = "EntityId"

            Case "PaymentInvoiceId"
                ' PaymentInvoiceId is the column at position 4. Its spelling needs no change,
                ' unlike PaymentRunID at position 0.
                result = "PaymentInvoiceId"

            Case "VarietyId"
                result = "VarietyId"

            Case "GradeId"
                result = "GradeId"

            Case "HandlingUnitId"
                result = "HandlingUnitId"

            Case "CostTypeId"
                result = "CostTypeId"

            Case "PaymentRunNumber"
                ' PaymentRunNumber is its own Integer column at position 9, separate from
                ' PaymentRunID. FilterArguments gives it no list form.
                result = "PaymentRunNumber"

            Case "StartDate"
                ' StartDate, EndDate and InvoiceDate map to the same column strings that their
                ' RangeSet methods pass to SetDateRange. An expression and a range filter on one
                ' of these dates therefore name the same column.
                result = "StartDate"

            Case "EndDate"
                result = "EndDate"

            Case "PaymentPoolCode"
                result = "PaymentPoolCode"

            Case "PaymentPoolDescription"
                result = "PaymentPoolDescription"

            Case "PoolByVariety"
                ' The pool flags at positions 14 to 17, together with PoolByProductGroup at 47,
                ' are Boolean filters and pass through unchanged.
                result = "PoolByVariety"

            Case "PoolByGrade"
                result = "PoolByGrade"

            Case "PoolByHandlingUnit"
                result = "PoolByHandlingUnit"

            Case "PoolByProductSize"
                result = "PoolByProductSize"

            Case "InvoiceNumber"
                result = "InvoiceNumber"

            Case "InvoiceDate"
                result = "InvoiceDate"

            Case "EntityCode"
                result = "EntityCode"

            Case "EntityName"
                result = "EntityName"

            Case "SupplierCode"
                result = "SupplierCode"

            Case "SupplierDescription"
                result = "SupplierDescription"

            Case "VarietyCode"
                result = "VarietyCode"

            Case "VarietyDescription"
                result = "VarietyDescription"

            Case "GradeCode"
                result = "GradeCode"

            Case "GradeDescription"
                result = "GradeDescription"

            Case "HandlingUnitCode"
                result = "HandlingUnitCode"

            Case "HandlingUnitDescription"
                result = "HandlingUnitDescription"

            Case "FruitPerPack"
                result = "FruitPerPack"

            Case "CostTypeCode"
                result = "CostTypeCode"

            Case "CostTypeDescription"
                result = "CostTypeDescription"

            Case "ShowOnInvoice"
                result = "ShowOnInvoice"

            Case "GstApplicable"
                result = "GSTApplicable"

            Case "SortOrder"
                result = "SortOrder"

            Case "Quantity"
                ' Quantity, Rate and Total are consecutive at positions 36 to 38 and need no
                ' renaming.
                result = "Quantity"

            Case "Rate"
                result = "Rate"

            Case "Total"
                result = "Total"

            Case "SupplierModuleId"
                ' SupplierModuleId keeps "Id". Its text column SupplierModuleCode appears much
                ' later, at position 51.
                result = "SupplierModuleId"

            Case "ProductId"
                ' ProductId is at position 40. The view has no ProductCode column, and
                ' ProductDescription at 46 is the product's text column.
                result = "ProductId"

            Case "InvoiceByProduct"
                result = "InvoiceByProduct"

            Case "ChargeMethodId"
                result = "ChargeMethodID"

            Case "ChargeMethodDescription"
                result = "ChargeMethodDescription"

            Case "ProductGroupCode"
                result = "ProductGroupCode"

            Case "ProductGroupDescription"
                result = "ProductGroupDescription"

            Case "ProductDescription"
                result = "ProductDescription"

            Case "PoolByProductGroup"
                result = "PoolByProductGroup"

            Case "ShowCostDetailOnInvoice"
                result = "ShowCostDetailOnInvoice"

            Case "ProduceId"
                ' ProduceId and ProduceCode, at positions 49 and 50, are columns distinct from
                ' ProductId. Both spellings exist side by side, so a typo between them still
                ' matches a real case.
                result = "ProduceId"

            Case "ProduceCode"
                result = "ProduceCode"

            Case "SupplierModuleCode"
                result = "SupplierModuleCode"

            Case "PackrunId"
                ' PackrunId keeps the lower-case "run" in both the property and the column, so
                ' this case is an identity mapping.
                result = "PackrunId"

            Case "ProductSizeDescription"
                result = "ProductSizeDescription"

            Case "Weight"
                ' Weight is the fourth Decimal column, at position 54, well apart from Quantity,
                ' Rate and Total.
                result = "Weight"

            Case "PaymentMethodDescription"
                result = "PaymentMethodDescription"

            Case "PaymentMethodId"
                ' This is the third "Id" to "ID" mapping, alongside PaymentRunID and
                ' ChargeMethodID. The list setter PaymentMethodIds writes to the same column
                ' string.
                result = "PaymentMethodID"

            Case "AccountingCode"
                result = "AccountingCode"

            Case "AccountingDescription"
                ' AccountingDescription is the last of the 59 cases and matches the last SELECT
                ' column, at position 58.
                result = "AccountingDescription"

            ' Any name without a case lands here and throws. That includes the list properties
            ' such as PaymentRunIds, the date range methods and TableName. Only the single-value
            ' filter properties can therefore appear in filter expressions. Adding a column to the
            ' view needs a new case here as well as a new property.
            Case Else
                ' For PaymentRunIds the message reads "Using the property 'PaymentRunIds' in
                ' filter expressions is not supported." The caller gets a NotSupportedException
                ' instead of a column name that nothing filters on.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        ' Reached only after a matched case has set result, so the value is always one of the 59
        ' column strings listed above.
        Return result
    End Function

#End Region

    ''' <summary>
    ''' Instance access to TABLE_NAME, for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            ' Returns the bare view name without the "dbo." prefix that ListAsDataTable and
            ' OpenRecordSelect put in front of it in their SQL. Code that needs the
            ' schema-qualified name must add the prefix itself.
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs the fixed 59-column SELECT over the view, filtered by filterArgs, and returns the rows
    ''' as a DataTable whose column positions match ListAsDataTableColumnIndex.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Receives whatever CreateWhereFromArrayList builds from the filters recorded on
        ' filterArgs. This method passes it to CreateCommand unchanged and never inspects or
        ' appends to it.
        Dim whereClause As String
        ' orderBy and groupBy stay empty, so this method requests no ordering or grouping of its
        ' own. Callers that depend on row order must sort the returned table themselves.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        ' Assigned inside the Using block and returned after it, so the table outlives the command
        ' that filled it.
        Dim dt As DataTable
        ' The view name and every column are written out literally here rather than built from
        ' TABLE_NAME or FieldNames. Renaming the view or a column therefore means editing this
        ' string, OpenRecordSelect, FieldNames, GetPropertysFieldName and the matching
        ' FilterArguments property in step. The column order in this string is what
        ' ListAsDataTableColumnIndex counts.
        Dim sql As String = "SELECT  dbo.vw_PaymentInvoiceCosts.PaymentRunID, dbo.vw_PaymentInvoiceCosts.PaymentPoolId, dbo.vw_PaymentInvoiceCosts.SupplierId, " &
                            "dbo.vw_PaymentInvoiceCosts.EntityId, dbo.vw_PaymentInvoiceCosts.PaymentInvoiceId, dbo.vw_PaymentInvoiceCosts.VarietyId, dbo.vw_PaymentInvoiceCosts.GradeId, " &
                            "dbo.vw_PaymentInvoiceCosts.HandlingUnitId, dbo.vw_PaymentInvoiceCosts.CostTypeId, dbo.vw_PaymentInvoiceCosts.PaymentRunNumber, " &
                            "dbo.vw_PaymentInvoiceCosts.StartDate, dbo.vw_PaymentInvoiceCosts.EndDate, dbo.vw_PaymentInvoiceCosts.PaymentPoolCode, " &
                            "dbo.vw_PaymentInvoiceCosts.PaymentPoolDescription, dbo.vw_PaymentInvoiceCosts.PoolByVariety, dbo.vw_PaymentInvoiceCosts.PoolByGrade, " &
                            "dbo.vw_PaymentInvoiceCosts.PoolByHandlingUnit, dbo.vw_PaymentInvoiceCosts.PoolByProductSize, dbo.vw_PaymentInvoiceCosts.InvoiceNumber, " &
                            "dbo.vw_PaymentInvoiceCosts.InvoiceDate, dbo.vw_PaymentInvoiceCosts.EntityCode, dbo.vw_PaymentInvoiceCosts.EntityName, " &
                            "dbo.vw_PaymentInvoiceCosts.SupplierCode, dbo.vw_PaymentInvoiceCosts.SupplierDescription, dbo.vw_PaymentInvoiceCosts.VarietyCode, " &
                            "dbo.vw_PaymentInvoiceCosts.VarietyDescription, dbo.vw_PaymentInvoiceCosts.GradeCode, dbo.vw_PaymentInvoiceCosts.GradeDescription, " &
                            "dbo.vw_PaymentInvoiceCosts.HandlingUnitCode, dbo.vw_PaymentInvoiceCosts.HandlingUnitDescription, dbo.vw_PaymentInvoiceCosts.FruitPerPack, " &
                            "dbo.vw_PaymentInvoiceCosts.CostTypeCode, dbo.vw_PaymentInvoiceCosts.CostTypeDescription, dbo.vw_PaymentInvoiceCosts.ShowOnInvoice, " &
                            "dbo.vw_PaymentInvoiceCosts.GSTApplicable, dbo.vw_PaymentInvoiceCosts.SortOrder, dbo.vw_PaymentInvoiceCosts.Quantity, " &
                            "dbo.vw_PaymentInvoiceCosts.Rate, dbo.vw_PaymentInvoiceCosts.Total, dbo.vw_PaymentInvoiceCosts.SupplierModuleId, " &
                            "dbo.vw_PaymentInvoiceCosts.ProductId, dbo.vw_PaymentInvoiceCosts.InvoiceByProduct, dbo.vw_PaymentInvoiceCosts.ChargeMethodID, " &
                            "dbo.vw_PaymentInvoiceCosts.ChargeMethodDescription, dbo.vw_PaymentInvoiceCosts.ProductGroupCode, dbo.vw_PaymentInvoiceCosts.ProductGroupDescription, " &
                            "dbo.vw_PaymentInvoiceCosts.ProductDescription, dbo.vw_PaymentInvoiceCosts.PoolByProductGroup, dbo.vw_PaymentInvoiceCosts.ShowCostDetailOnInvoice, " &
                            "dbo.vw_PaymentInvoiceCosts.ProduceId, dbo.vw_PaymentInvoiceCosts.ProduceCode, dbo.vw_PaymentInvoiceCosts.SupplierModuleCode, " &
                            "dbo.vw_PaymentInvoiceCosts.PackrunId, dbo.vw_PaymentInvoiceCosts.ProductSizeDescription, dbo.vw_PaymentInvoiceCosts.Weight, " &
                            "dbo.vw_PaymentInvoiceCosts.PaymentMethodDescription, dbo.vw_PaymentInvoiceCosts.PaymentMethodID, dbo.vw_PaymentInvoiceCosts.AccountingCode, " &
                            "dbo.vw_PaymentInvoiceCosts.AccountingDescription FROM dbo.vw_PaymentInvoiceCosts"

        ' The WHERE text comes only from filterArgs; this method adds no conditions of its own.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Only command creation and execution are inside this Try. CreateWhereFromArrayList above
        ' runs outside it, so any exception it throws reaches the caller with its original type
        ' and stack.
        Try
            ' The same system arguments and transaction go to both CreateCommand and
            ' ExecuteDataTable, so the read runs inside the caller's transaction. This class never
            ' commits, rolls back or disposes the transaction; the caller keeps ownership of it.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderBy, groupBy)
                ' The Using block disposes the command once the table has been filled and before
                ' it is returned.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' Returned only on success. Nothing checks the row count here, so when no row matches
            ' the filters the table comes back empty rather than as Nothing or an error.
            Return dt
        Catch ex As Exception
            ' Any failure inside the Try reaches the caller as a new System.Exception that carries
            ' only the original message. The original exception type and inner exception are not
            ' attached, so a caller of this method cannot catch a specific database exception
            ' type.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both references are stored as given and reused by every ListAsDataTable call. Neither is
    ''' checked here, so a problem with either one surfaces only when a query runs. Because the
    ''' transaction is held, an instance should not be used after the transaction it was built with
    ''' has ended.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' Held for the life of the instance and never reassigned. Using different system arguments
        ' therefore means constructing another vw_PaymentInvoiceCosts.
        mSysArgs = sysArgs
        ' Also fixed after construction, because no member exposes or replaces it. An instance
        ' cannot be moved to another transaction.
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Filter set for ListAsDataTable. Each single-value property is indexed by an optional
    ''' comparison operator that defaults to "=". For example, Total("&gt;") = 100D hands "&gt;" to
    ''' SetFilter along with the value, the column name and its DbType. Each getter reads back the
    ''' value stored under the same column name its setter used.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region " Public Properties "

        ''' <summary>
        ''' RadPropertyKey carries the column name in the view's spelling, "PaymentRunID", not the
        ''' property name. The attribute, getter and setter strings must all agree.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PaymentRunID")>
        <DisplayName("False")>
        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' This getter alone passes 0 as the fallback value. Every other getter calls the
                ' overload without one.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PaymentRunID", 0)
            End Get
            Set(value As Integer)
                ' For PaymentRunId("<>") = 7 the base receives the column "PaymentRunID",
                ' DbType.Int32, the value 7 and the operator "<>". The plain assignment
                ' PaymentRunId = 7 sends "=" instead, through the optional parameter's default.
                Me.SetFilter(TABLE_NAME, "PaymentRunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of PaymentRunId. It writes to the same PaymentRunID column, passing the list
        ''' as the value plus two extra name arguments. It has no getter and no case in
        ''' GetPropertysFieldName, so it can be set but not read back or used in a filter
        ''' expression. The other Ids properties follow the same pattern.
        ''' </summary>
        Public WriteOnly Property PaymentRunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The column string keeps the "ID" spelling here too, matching the single-value
                ' property.
                Me.SetFilter(TABLE_NAME, "PaymentRunID", DbType.Int32, value, arithOperator, "PaymentRunIds", "PaymentRunIds")
            End Set
        End Property

        ''' <summary>
        ''' PaymentPoolId is column position 1 in the ListAsDataTable SELECT. Its key text keeps
        ''' "Id" casing, unlike "PaymentRunID" just above.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PaymentPoolId")>
        <DisplayName("False")>
        Public Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PaymentPoolId")
            End Get
            Set(value As Integer)
                ' The operator goes through unchecked. Whatever text the caller supplies, such as
                ' ">=", reaches SetFilter exactly as given.
                Me.SetFilter(TABLE_NAME, "PaymentPoolId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for PaymentPoolId. Its operator also defaults to "=", and both trailing
        ''' arguments are this property's own name.
        ''' </summary>
        Public WriteOnly Property PaymentPoolIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "PaymentPoolId", DbType.Int32, value, arithOperator, "PaymentPoolIds", "PaymentPoolIds")
            End Set
        End Property

        ''' <summary>
        ''' SupplierId is at position 2. SupplierCode and SupplierDescription, at 22 and 23, are
        ''' separate String filters on the same view.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "SupplierId")>
        <DisplayName("False")>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The list reaches SetFilter as given, whether it is empty or Nothing. This setter adds no
        ''' check of its own.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        ''' <summary>
        ''' EntityId is at position 3, and the String filters EntityCode and EntityName are at 20
        ''' and 21.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "EntityId")>
        <DisplayName("False")>
        Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "EntityId")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "EntityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of EntityId. It writes under the "EntityId" column with DbType.Int32, the same
        ''' as the single-value setter.
        ''' </summary>
        Public WriteOnly Property EntityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "EntityId", DbType.Int32, value, arithOperator, "EntityIds", "EntityIds")
            End Set
        End Property

        ''' <summary>
        ''' PaymentInvoiceId, at position 4, is an Integer filter. InvoiceNumber at 18 is a separate
        ''' String filter and is not linked to it here.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PaymentInvoiceId")>
        <DisplayName("False")>
        Public Property PaymentInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PaymentInvoiceId")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PaymentInvoiceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator, "PaymentInvoiceIds", "PaymentInvoiceIds")
            End Set
        End Property

        ''' <summary>
        ''' VarietyId is at position 5, with its String counterparts VarietyCode and
        ''' VarietyDescription at 24 and 25.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "VarietyId")>
        <DisplayName("False")>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' GradeId is at position 6, with GradeCode and GradeDescription at 26 and 27.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "GradeId")>
        <DisplayName("False")>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GradeId")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        ''' <summary>
        ''' HandlingUnitId is at position 7, with HandlingUnitCode and HandlingUnitDescription at 28
        ''' and 29.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "HandlingUnitId")>
        <DisplayName("False")>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        ''' <summary>
        ''' CostTypeId is at position 8, with CostTypeCode and CostTypeDescription at 31 and 32.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "CostTypeId")>
        <DisplayName("False")>
        Public Property CostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "CostTypeId")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "CostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property CostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "CostTypeId", DbType.Int32, value, arithOperator, "CostTypeIds", "CostTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' PaymentRunNumber has only the single-value form; there is no list setter for it.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PaymentRunNumber")>
        <DisplayName("False")>
        Public Property PaymentRunNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PaymentRunNumber")
            End Get
            Set(value As Integer)
                ' Its column string "PaymentRunNumber" differs from "PaymentRunID". This filter
                ' and PaymentRunId therefore set conditions on two different columns and can both
                ' be set at once.
                Me.SetFilter(TABLE_NAME, "PaymentRunNumber", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' StartDate is at position 10, the first of two consecutive Date columns, with EndDate at
        ''' 11.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "StartDate")>
        <DisplayName("False")>
        Public Property StartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "StartDate")
            End Get
            Set(value As Date)
                ' Date filters are sent as DbType.DateTime; EndDate and InvoiceDate do the same.
                Me.SetFilter(TABLE_NAME, "StartDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds on StartDate through SetDateRange. Because this is a method rather than
        ''' a property, it has no case in GetPropertysFieldName.
        ''' </summary>
        Public Sub StartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both bounds go to SetDateRange in the order given. This method does not compare
            ' them, so a toDate earlier than fromDate reaches the base unchanged.
            Me.SetDateRange(TABLE_NAME, "StartDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' EndDate, at position 11, takes a Date filter the same way StartDate does.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "EndDate")>
        <DisplayName("False")>
        Public Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "EndDate")
            End Get
            Set(value As Date)
                Me.SetFilter(TABLE_NAME, "EndDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for EndDate; it carries no operator argument.
        ''' </summary>
        Public Sub EndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Same pattern as StartDateRangeSet, but it bounds the "EndDate" column instead.
            Me.SetDateRange(TABLE_NAME, "EndDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' PaymentPoolCode, at position 12, is the first String filter in column order, and
        ''' PaymentPoolDescription follows at 13.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PaymentPoolCode")>
        <DisplayName("False")>
        Public Property PaymentPoolCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PaymentPoolCode")
            End Get
            Set(value As String)
                ' String filters are sent as DbType.AnsiString, a non-Unicode parameter type.
                ' Every String property below does the same.
                Me.SetFilter(TABLE_NAME, "PaymentPoolCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PaymentPoolDescription")>
        <DisplayName("False")>
        Public Property PaymentPoolDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PaymentPoolDescription")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "PaymentPoolDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PoolByVariety, at position 14, is the first of four consecutive Boolean pool flags that
        ''' end with PoolByProductSize at 17.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PoolByVariety")>
        <DisplayName("False")>
        Public Property PoolByVariety(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "PoolByVariety")
            End Get
            Set(value As Boolean)
                ' The pool flags and the other True/False columns are Boolean filters sent as
                ' DbType.Boolean.
                Me.SetFilter(TABLE_NAME, "PoolByVariety", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PoolByGrade is at position 15. Any operator other than "=" is still passed through, even
        ''' though the value can only be True or False.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PoolByGrade")>
        <DisplayName("False")>
        Public Property PoolByGrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "PoolByGrade")
            End Get
            Set(value As Boolean)
                Me.SetFilter(TABLE_NAME, "PoolByGrade", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PoolByHandlingUnit, at position 16, follows the same Boolean pattern as PoolByVariety.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PoolByHandlingUnit")>
        <DisplayName("False")>
        Public Property PoolByHandlingUnit(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "PoolByHandlingUnit")
            End Get
            Set(value As Boolean)
                Me.SetFilter(TABLE_NAME, "PoolByHandlingUnit", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PoolByProductSize is at position 17. The view has no product size Id column, and
        ''' ProductSizeDescription at 53 is the other size-related filter.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PoolByProductSize")>
        <DisplayName("False")>
        Public Property PoolByProductSize(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "PoolByProductSize")
            End Get
            Set(value As Boolean)
                Me.SetFilter(TABLE_NAME, "PoolByProductSize", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' InvoiceNumber is a String filter at position 18. Its comparisons therefore go through
        ''' DbType.AnsiString rather than a numeric type, even when the text holds only digits.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "InvoiceNumber")>
        <DisplayName("False")>
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "InvoiceNumber")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "InvoiceNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' InvoiceDate is at position 19 and, like the other two Date filters, has a RangeSet
        ''' companion.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "InvoiceDate")>
        <DisplayName("False")>
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "InvoiceDate")
            End Get
            Set(value As Date)
                Me.SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for InvoiceDate; like the other range methods, it cannot be named in filter
        ''' expressions.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' This method bounds the "InvoiceDate" column. The three range methods differ only in
            ' the column string they pass.
            Me.SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "EntityCode")>
        <DisplayName("False")>
        Public Property EntityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "EntityCode")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "EntityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' EntityName is at position 21. It is the one text column here named Name rather than Code
        ''' or Description.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "EntityName")>
        <DisplayName("False")>
        Public Property EntityName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "EntityName")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "EntityName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierCode and SupplierDescription, at positions 22 and 23, filter by text through
        ''' DbType.AnsiString.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "SupplierCode")>
        <DisplayName("False")>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierCode")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "SupplierDescription")>
        <DisplayName("False")>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "VarietyCode")>
        <DisplayName("False")>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyCode")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "VarietyDescription")>
        <DisplayName("False")>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "GradeCode")>
        <DisplayName("False")>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeCode")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "GradeDescription")>
        <DisplayName("False")>
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeDescription")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "HandlingUnitCode")>
        <DisplayName("False")>
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "HandlingUnitDescription")>
        <DisplayName("False")>
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FruitPerPack, at position 30, is an Integer filter sent as DbType.Int32, even though it
        ''' sits between the String columns HandlingUnitDescription and CostTypeCode.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "FruitPerPack")>
        <DisplayName("False")>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FruitPerPack")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' CostTypeCode and CostTypeDescription, at 31 and 32, are the last String columns before
        ''' the run of Integer and Decimal columns from 33 to 40.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "CostTypeCode")>
        <DisplayName("False")>
        Public Property CostTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "CostTypeCode")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "CostTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "CostTypeDescription")>
        <DisplayName("False")>
        Public Property CostTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "CostTypeDescription")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "CostTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ShowOnInvoice is an Integer filter sent as DbType.Int32, unlike the Boolean flags, so it
        ''' takes integer values rather than True or False.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "ShowOnInvoice")>
        <DisplayName("False")>
        Public Property ShowOnInvoice(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ShowOnInvoice")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "ShowOnInvoice", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is GstApplicable, but the attribute and column strings use "GSTApplicable".
        ''' Like ShowOnInvoice, it filters as an Int32.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "GSTApplicable")>
        <DisplayName("False")>
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GSTApplicable")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "GSTApplicable", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SortOrder, at position 35, only filters on the column's value. Setting it has no effect
        ''' on the order of the rows that come back.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "SortOrder")>
        <DisplayName("False")>
        Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SortOrder")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "SortOrder", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Quantity is at position 36. A call such as Quantity("&gt;") = 0D sends the Decimal 0
        ''' with the operator "&gt;".
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "Quantity")>
        <DisplayName("False")>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity")
            End Get
            Set(value As Decimal)
                ' Quantity, Rate, Total and Weight are Decimal filters sent as DbType.Decimal.
                Me.SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "Rate")>
        <DisplayName("False")>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Rate")
            End Get
            Set(value As Decimal)
                Me.SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Total is at position 38, the last of the three consecutive Decimal columns.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "Total")>
        <DisplayName("False")>
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Total")
            End Get
            Set(value As Decimal)
                Me.SetFilter(TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierModuleId, at position 39, opens a second group of Id filters with list forms.
        ''' The group also holds ProductId, ChargeMethodId, ProduceId, PackrunId and
        ''' PaymentMethodId.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "SupplierModuleId")>
        <DisplayName("False")>
        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        ''' <summary>
        ''' ProductId is at position 40, and ProductIds below is its list form.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "ProductId")>
        <DisplayName("False")>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductId")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' InvoiceByProduct, at position 41, is a Boolean filter that sits among the Integer Id
        ''' columns rather than with the pool flags.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "InvoiceByProduct")>
        <DisplayName("False")>
        Public Property InvoiceByProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "InvoiceByProduct")
            End Get
            Set(value As Boolean)
                Me.SetFilter(TABLE_NAME, "InvoiceByProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column is spelled "ChargeMethodID", matching GetPropertysFieldName and FieldNames.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "ChargeMethodID")>
        <DisplayName("False")>
        Public Property ChargeMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ChargeMethodID")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "ChargeMethodID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ChargeMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list form uses the same "ChargeMethodID" spelling as the single-value
                ' property.
                Me.SetFilter(TABLE_NAME, "ChargeMethodID", DbType.Int32, value, arithOperator, "ChargeMethodIds", "ChargeMethodIds")
            End Set
        End Property

        ''' <summary>
        ''' ChargeMethodDescription, at position 43, is a String filter. Its Id column,
        ''' "ChargeMethodID", comes just before it at 42.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "ChargeMethodDescription")>
        <DisplayName("False")>
        Public Property ChargeMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ChargeMethodDescription")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "ChargeMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductGroupCode and ProductGroupDescription are at 44 and 45. There is no
        ''' ProductGroupId filter or column in this view.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "ProductGroupCode")>
        <DisplayName("False")>
        Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductGroupCode")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "ProductGroupCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "ProductGroupDescription")>
        <DisplayName("False")>
        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductGroupDescription")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "ProductGroupDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "ProductDescription")>
        <DisplayName("False")>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductDescription")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PoolByProductGroup, at position 47, is a fifth pool flag placed apart from the four at
        ''' 14 to 17.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PoolByProductGroup")>
        <DisplayName("False")>
        Public Property PoolByProductGroup(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "PoolByProductGroup")
            End Get
            Set(value As Boolean)
                Me.SetFilter(TABLE_NAME, "PoolByProductGroup", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ShowCostDetailOnInvoice, at position 48, is Boolean, unlike the Integer-typed
        ''' ShowOnInvoice at 33. The two flags take different value types.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "ShowCostDetailOnInvoice")>
        <DisplayName("False")>
        Public Property ShowCostDetailOnInvoice(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "ShowCostDetailOnInvoice")
            End Get
            Set(value As Boolean)
                Me.SetFilter(TABLE_NAME, "ShowCostDetailOnInvoice", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProduceId, at position 49, has the list form ProduceIds, and ProduceCode follows at 50.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "ProduceId")>
        <DisplayName("False")>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "ProduceCode")>
        <DisplayName("False")>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProduceCode")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierModuleCode, at position 51, is the String counterpart of SupplierModuleId at 39.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "SupplierModuleCode")>
        <DisplayName("False")>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackrunId, at position 52, has the list form PackrunIds and no Code or Description
        ''' column.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PackrunId")>
        <DisplayName("False")>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "ProductSizeDescription")>
        <DisplayName("False")>
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Weight, at position 54, is the fourth Decimal filter and is sent as DbType.Decimal.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "Weight")>
        <DisplayName("False")>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Weight")
            End Get
            Set(value As Decimal)
                Me.SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PaymentMethodDescription, at position 55, comes before its Id column at 56. That is the
        ''' reverse of ChargeMethodID at 42 followed by its description at 43.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PaymentMethodDescription")>
        <DisplayName("False")>
        Public Property PaymentMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PaymentMethodDescription")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "PaymentMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column is spelled "PaymentMethodID", matching GetPropertysFieldName and FieldNames.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "PaymentMethodID")>
        <DisplayName("False")>
        Public Property PaymentMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PaymentMethodID")
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "PaymentMethodID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PaymentMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list form uses the same "PaymentMethodID" spelling.
                Me.SetFilter(TABLE_NAME, "PaymentMethodID", DbType.Int32, value, arithOperator, "PaymentMethodIds", "PaymentMethodIds")
            End Set
        End Property

        ''' <summary>
        ''' AccountingCode and AccountingDescription are the last two columns, at 57 and 58, and
        ''' neither has a matching Id column.
        ''' </summary>
        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "AccountingCode")>
        <DisplayName("False")>
        Public Property AccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "AccountingCode")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "AccountingCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PaymentInvoiceCosts.TABLE_NAME, "AccountingDescription")>
        <DisplayName("False")>
        Public Property AccountingDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "AccountingDescription")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, "AccountingDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

    End Class

#Region " Public Methods "
    ''' <summary>
    ''' Column name constants in the view's own spelling, for reading columns of the table returned
    ''' by ListAsDataTable. They match what GetPropertysFieldName returns, for example GstApplicable
    ''' = "GSTApplicable".
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Use these constants, not the property names, when reading a returned DataTable by column
        ''' name. The view's "ID" spelling differs from the PaymentRunId property name.
        ''' </summary>
        Public Const PaymentRunId As String = "PaymentRunID"
        Public Const PaymentPoolId As String = "PaymentPoolId"
        Public Const SupplierId As String = "SupplierId"
        Public Const EntityId As String = "EntityId"
        Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const CostTypeId As String = "CostTypeId"
        Public Const PaymentRunNumber As String = "PaymentRunNumber"
        Public Const StartDate As String = "StartDate"
        Public Const EndDate As String = "EndDate"
        Public Const PaymentPoolCode As String = "PaymentPoolCode"
        Public Const PaymentPoolDescription As String = "PaymentPoolDescription"
        Public Const PoolByVariety As String = "PoolByVariety"
        Public Const PoolByGrade As String = "PoolByGrade"
        Public Const PoolByHandlingUnit As String = "PoolByHandlingUnit"
        Public Const PoolByProductSize As String = "PoolByProductSize"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const EntityCode As String = "EntityCode"
        Public Const EntityName As String = "EntityName"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const CostTypeCode As String = "CostTypeCode"
        Public Const CostTypeDescription As String = "CostTypeDescription"
        Public Const ShowOnInvoice As String = "ShowOnInvoice"
        ''' <summary>
        ''' Upper-case "GST", as in the SELECT list and the filter property strings.
        ''' </summary>
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const SortOrder As String = "SortOrder"
        Public Const Quantity As String = "Quantity"
        Public Const Rate As String = "Rate"
        Public Const Total As String = "Total"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const ProductId As String = "ProductId"
        Public Const InvoiceByProduct As String = "InvoiceByProduct"
        ''' <summary>
        ''' Upper-case "ID", matching the strings inside the ChargeMethodId and ChargeMethodIds
        ''' filter properties.
        ''' </summary>
        Public Const ChargeMethodId As String = "ChargeMethodID"
        Public Const ChargeMethodDescription As String = "ChargeMethodDescription"
        Public Const ProductGroupCode As String = "ProductGroupCode"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const PoolByProductGroup As String = "PoolByProductGroup"
        Public Const ShowCostDetailOnInvoice As String = "ShowCostDetailOnInvoice"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        ''' <summary>
        ''' Lower-case "run", identical to the property name.
        ''' </summary>
        Public Const PackrunId As String = "PackrunId"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const Weight As String = "Weight"
        Public Const PaymentMethodDescription As String = "PaymentMethodDescription"
        ''' <summary>
        ''' Upper-case "ID". PaymentMethodDescription just above keeps its ordinary spelling.
        ''' </summary>
        Public Const PaymentMethodId As String = "PaymentMethodID"
        Public Const AccountingCode As String = "AccountingCode"
        ''' <summary>
        ''' The last constant, and the last element of ToArray at index 58.
        ''' </summary>
        Public Const AccountingDescription As String = "AccountingDescription"

        ''' <summary>
        ''' The same 59 columns as ListAsDataTable, in the same order but unqualified and with no
        ''' WHERE clause. The FROM clause is built from TABLE_NAME, giving "FROM
        ''' dbo.vw_PaymentInvoiceCosts". It must change together with the SELECT in ListAsDataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentRunID, PaymentPoolId, SupplierId, " &
                                                  "EntityId, PaymentInvoiceId, VarietyId, GradeId, " &
                                                  "HandlingUnitId, CostTypeId, PaymentRunNumber, " &
                                                  "StartDate, EndDate, PaymentPoolCode, " &
                                                  "PaymentPoolDescription, PoolByVariety, PoolByGrade, " &
                                                  "PoolByHandlingUnit, PoolByProductSize, InvoiceNumber, " &
                                                  "InvoiceDate, EntityCode, EntityName, " &
                                                  "SupplierCode, SupplierDescription, VarietyCode, " &
                                                  "VarietyDescription, GradeCode, GradeDescription, " &
                                                  "HandlingUnitCode, HandlingUnitDescription, FruitPerPack, " &
                                                  "CostTypeCode, CostTypeDescription, ShowOnInvoice, " &
                                                  "GSTApplicable, SortOrder, Quantity, " &
                                                  "Rate, Total, SupplierModuleId, " &
                                                  "ProductId, InvoiceByProduct, ChargeMethodID, " &
                                                  "ChargeMethodDescription, ProductGroupCode, ProductGroupDescription, " &
                                                  "ProductDescription, PoolByProductGroup, ShowCostDetailOnInvoice, " &
                                                  "ProduceId, ProduceCode, SupplierModuleCode, " &
                                                  "PackrunId, ProductSizeDescription, Weight, " &
                                                  "PaymentMethodDescription, PaymentMethodID, AccountingCode, " &
                                                  "AccountingDescription FROM dbo." & TABLE_NAME

#Region " Shared Methods "

        ''' <summary>
        ''' Returns all 59 column names in SELECT order, so
        ''' ToArray()(ListAsDataTableColumnIndex.Rate) is "Rate", at index 37. Each call builds a
        ''' new array, so a caller can change its copy without affecting others.
        ''' </summary>
        Shared Function ToArray() As String()
            ' Element order must follow ListAsDataTableColumnIndex. For example, element 34 is
            ' "GSTApplicable" and element 42 is "ChargeMethodID", matching the enum values
            ' GstApplicable and ChargeMethodId. A constant added to FieldNames but left out here
            ' can be used by name yet is missing from this array.
            Return New String() {PaymentRunId, PaymentPoolId, SupplierId, EntityId, PaymentInvoiceId, VarietyId, GradeId, HandlingUnitId, CostTypeId, PaymentRunNumber, StartDate, EndDate, PaymentPoolCode, PaymentPoolDescription, PoolByVariety, PoolByGrade, PoolByHandlingUnit, PoolByProductSize, InvoiceNumber, InvoiceDate, EntityCode, EntityName, SupplierCode, SupplierDescription, VarietyCode, VarietyDescription, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, FruitPerPack, CostTypeCode, CostTypeDescription, ShowOnInvoice, GstApplicable, SortOrder, Quantity, Rate, Total, SupplierModuleId, ProductId, InvoiceByProduct, ChargeMethodId, ChargeMethodDescription, ProductGroupCode, ProductGroupDescription, ProductDescription, PoolByProductGroup, ShowCostDetailOnInvoice, ProduceId, ProduceCode, SupplierModuleCode, PackrunId, ProductSizeDescription, Weight, PaymentMethodDescription, PaymentMethodId, AccountingCode, AccountingDescription}
        End Function

#End Region
    End Class

    ''' <summary>
    ''' Each value is the position of its column in the SELECT list built in ListAsDataTable,
    ''' counting from 0. PaymentRunID is 0 and AccountingDescription is 58, so the returned table
    ''' has 59 columns. Inserting, removing or reordering a column in that SELECT shifts every later
    ''' index. When that happens, this enum, FieldNames.ToArray and OpenRecordSelect must all be
    ''' changed together.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' Starting at 0 matches zero-based DataRow column ordinals.
        ''' row(CInt(ListAsDataTableColumnIndex.Total)) therefore reads the Total column at position
        ''' 38.
        ''' </summary>
        PaymentRunId = 0
        PaymentPoolId = 1
        SupplierId = 2
        EntityId = 3
        PaymentInvoiceId = 4
        VarietyId = 5
        GradeId = 6
        HandlingUnitId = 7
        CostTypeId = 8
        PaymentRunNumber = 9
        ''' <summary>
        ''' StartDate at 10 and EndDate at 11 come right after PaymentRunNumber at 9, as they do in
        ''' the SELECT text.
        ''' </summary>
        StartDate = 10
        EndDate = 11
        PaymentPoolCode = 12
        PaymentPoolDescription = 13
        PoolByVariety = 14
        PoolByGrade = 15
        PoolByHandlingUnit = 16
        PoolByProductSize = 17
        InvoiceNumber = 18
        InvoiceDate = 19
        EntityCode = 20
        EntityName = 21
        SupplierCode = 22
        SupplierDescription = 23
        VarietyCode = 24
        VarietyDescription = 25
        GradeCode = 26
        GradeDescription = 27
        HandlingUnitCode = 28
        HandlingUnitDescription = 29
        FruitPerPack = 30
        CostTypeCode = 31
        CostTypeDescription = 32
        ShowOnInvoice = 33
        ''' <summary>
        ''' The member is named GstApplicable, while the column at this position is spelled
        ''' "GSTApplicable". Reading by ordinal avoids relying on either spelling.
        ''' </summary>
        GstApplicable = 34
        SortOrder = 35
        Quantity = 36
        Rate = 37
        Total = 38
        SupplierModuleId = 39
        ProductId = 40
        InvoiceByProduct = 41
        ''' <summary>
        ''' The column text here is "ChargeMethodID". The position is the same whichever spelling a
        ''' caller has in mind.
        ''' </summary>
        ChargeMethodId = 42
        ChargeMethodDescription = 43
        ProductGroupCode = 44
        ProductGroupDescription = 45
        ProductDescription = 46
        PoolByProductGroup = 47
        ShowCostDetailOnInvoice = 48
        ProduceId = 49
        ProduceCode = 50
        SupplierModuleCode = 51
        PackrunId = 52
        ProductSizeDescription = 53
        Weight = 54
        PaymentMethodDescription = 55
        PaymentMethodId = 56
        AccountingCode = 57
        ''' <summary>
        ''' The highest value is 58, so the column count is this value plus one, 59, which is also
        ''' the length of FieldNames.ToArray.
        ''' </summary>
        AccountingDescription = 58
    End Enum

    ''' <summary>
    ''' Returns the runtime type name, "vw_PaymentInvoiceCosts" for this class, rather than any row
    ''' or filter data. A derived class reports its own name.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' GetType is resolved on the object at run time, and TABLE_NAME is not consulted. The two
        ' strings match for this class only because they are spelled the same.
        Return Me.GetType.Name
    End Function

#End Region
End Class
