' Adds the hand-written query layer for product-to-customer link records: list, combo, dataset and
' generic-operation entry points, plus typed shortcuts that build a FilterArguments for one column
' and pass it to a shared list or count method. Where the Web or WebApi check appears, those
' clients are routed to mSysArgs.DalvaVanProvider. Other clients build SQL text here and pass it
' to base-class or Data helpers, together with a WHERE string from Data.CreateWhereFromArrayList.
' Every method that materialises records turns each DataRow into a fresh ProductToCustomer that
' shares this instance's system arguments and transaction. The file also defines the in-memory
' column schema and a query that returns product ids for one customer.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ProductToCustomer

#Region "Fetch List"


    ' Rewrite here solely so that TableName appears in the 'Where' clause.

    Public Overrides Function FetchListForComboControl() As DataTable
        ' Delegates with a new FilterArguments, so the default deleted-date parameter that its
        ' constructor adds applies to the combo list.
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is accepted, and any other value throws
    ''' NotImplementedException. filterArgs is read without a null check, so passing Nothing raises
    ''' NullReferenceException at the Select Case.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlOptionalWhere As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                sqlOptionalWhere = ""
                sqlOrderBy = ""
                ' The LEFT OUTER JOIN keeps link rows whose ProductId matches no Product row and
                ' returns them with a null [Product] text; [ID] is always the link's own key.
                sql = "SELECT " & _
                           " [dbo].[ProductToCustomer].ProductToCustomerId As [ID]" & _
                           ", [dbo].[Product].ProductDescription AS [Product]" & _
                           " FROM [dbo].[ProductToCustomer] " & _
                           " LEFT OUTER JOIN [dbo].[Product]" & _
                           " ON [dbo].[ProductToCustomer].ProductId = [dbo].[Product].ProductId"

                ' Replaces the empty value set a few lines above, so the supported case always
                ' sorts the combo by product description.
                sqlOrderBy = " ORDER BY dbo.Product.ProductDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' Add WHERE.
        ' Change the object to a string, when using the keyword AND we require this in the where clause,
        ' when using created filters we do not.
        Dim where As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The select, filter, ordering and optional WHERE are passed as separate strings and
        ' assembled by the base overload.
        Return MyBase.FetchListForComboControl(filterArgs, sql, where, sqlOrderBy, sqlOptionalWhere)

    End Function

    ''' <summary>
    ''' Returns whether row is unique within datTable across the field names supplied by
    ''' GetMappedFieldNames; Data.IsRecordUniqueInDataTable does the comparison itself.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        ' The upper bound of -1 declares a zero-length array; GetMappedFieldNames receives it and
        ' its result replaces it.
        Dim strFieldNames(-1) As String
        strFieldNames = MyBase.GetMappedFieldNames(strFieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, strFieldNames)

    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, so rows come back in database order unless the two-argument
    ''' overload is called directly.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim SqlOrderBy As String = String.Empty
        Return FetchList(filterArgs, SqlOrderBy)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' Unlike the combo and ListAsDataTable methods, this method replaces a null filterArgs
        ' with a new FilterArguments, which brings in the default deleted-date parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sql As String
        Dim sqlOptionalWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop any link whose Product or Customer row is missing. Columns
                ' are aliased to display captions such as [Customer] and [Deleted Date], and
                ' ProductId and CustomerID are also returned unaliased for use as keys.
                sql = "SELECT [dbo].[ProductToCustomer].ProductToCustomerId AS [ID], dbo.Product.ProductId, dbo.Product.ProductDescription AS [Product], dbo.Customer.CustomerID, dbo.Customer.CustomerDescription AS [Customer], [dbo].[ProductToCustomer].DeletedDate AS [Deleted Date], [dbo].[ProductToCustomer].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductToCustomer]  INNER JOIN dbo.Product ON [dbo].[ProductToCustomer].[ProductId] = dbo.Product.[ProductId] INNER JOIN dbo.Customer ON [dbo].[ProductToCustomer].[CustomerId] = dbo.Customer.[CustomerID]"
                sqlOptionalWhere = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select


        ' Add WHERE.
        ' Change the object to a string, when using the keyword AND we require this in the where clause,
        ' when using created filters we do not.
        Dim where As String = Data.CreateWhereFromArrayList(filterArgs)

        ' Calls the five-argument FetchList overload and passes the caller's orderBySql through
        ' unchanged.
        Return FetchList(filterArgs, sql, where, orderBySql, sqlOptionalWhere)
    End Function

    ''' <summary>
    ''' Web and WebApi clients get their data set from the provider. For every other client no
    ''' fetchName is handled, so each call ends in NotImplementedException naming the fetch and the
    ''' runtime type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web OrElse _
            mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebApi Then
            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End If

        ' Opton to set a passed argument of FetchName to a SP in the database. (YOU MUST OVERRIDE THIS) Otherwise we throw an error.
        Select Case fetchName

            Case Else
                ' Throw new error indicating the 'FetchName' argument was not recognised.
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

        End Select


    End Function

#End Region

#Region "Perform Generic Operation"

    ''' <summary>
    ''' Non-web clients always get False, with errmsg naming the method and the runtime type; szData
    ''' is not read on that path.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web OrElse _
            mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebApi Then
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End If

        ' IF the methdName is not recognised try and do something with it.
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False

    End Function

    ''' <summary>
    ''' Routes the same way as the string overload but hands the DataSet to the provider; locally
    ''' dsData is ignored and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        ' Default action is to set the erMsg to 'Method not found'

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web OrElse _
            mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebApi Then
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End If

        ' IF the method name is not recognised try and do something with it.
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Function

#End Region

#Region "ListAs..."

    ''' <summary>
    ''' Loads full rows with FieldNames.OpenRecordSelect and lets Data.CreateCommand add the
    ''' conditions from filterArgs. Each row is loaded into its own ProductToCustomer through
    ''' OpenRecordByDataRow.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of ProductToCustomer)
        Dim list As New List(Of ProductToCustomer)
        Dim datTable As DataTable
        Dim item As ProductToCustomer
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim where As String = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where)
            ' The command is disposed before the loop because ExecuteDataTable has already filled
            ' the table in memory.
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            item = New ProductToCustomer(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    ''' <summary>
    ''' This public entry applies only the default FilterArguments. The filtered overload is private
    ''' and is reached through the ByProductId, ByCustomerId and ByDeletedDate shortcuts.
    ''' </summary>
    Public Function ProductToCustomers() As IQueryable(Of ProductToCustomer)
        Return ProductToCustomers(New FilterArguments)
    End Function

    Private Function ProductToCustomers(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductToCustomer)
        Dim list As New List(Of ProductToCustomer)
        Dim datTable As DataTable
        Dim item As ProductToCustomer
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim where As String = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            item = New ProductToCustomer(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        ' The list is copied to an array and wrapped with AsQueryable, so any further LINQ query
        ' runs in memory over the loaded objects, not as SQL.
        Return list.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' There is no null substitution here. For non-web clients filterArgs must not be Nothing,
    ''' because its OptionalStringArgument is read directly.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlOptionalWhere As String
        Dim where As String

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web OrElse _
            mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebApi Then
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' LIST_SQL returns the link key and ProductId aliased as [Product], and
                ' LIST_SQL_ORDER_BY sorts the result by ProductId.
                sql = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlOptionalWhere = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        where = Data.CreateWhereFromArrayList(filterArgs)

        ' Returning inside the Using still disposes the command after ExecuteDataTable has
        ' produced the table.
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where, sqlOrderBy, sqlOptionalWhere)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
    End Function

    Public Function ListAsProductToCustomers() As List(Of ProductToCustomer)
        ' Passes Nothing instead of a new FilterArguments, so no default deleted-date parameter is
        ' created here and Data.CreateCommand receives a null filter.
        Return ListAsProductToCustomers(Nothing)
    End Function

    Private Function ListAsProductToCustomers(ByVal filterArgs As IFilterArguments) As List(Of ProductToCustomer)
        Dim list As New List(Of ProductToCustomer)
        Dim datTable As DataTable
        Dim item As ProductToCustomer
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim where As String = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            item = New ProductToCustomer(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    Public Function ListAsProductToCustomersWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of ProductToCustomer)
        Dim list As New List(Of ProductToCustomer)
        ' The DataTable comes from the base FetchListWithProperties via CType. Each row is then
        ' loaded into its own ProductToCustomer, the same way as in the other list methods.
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim item As ProductToCustomer
        For Each row As DataRow In datTable.Rows
            item = New ProductToCustomer(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

#End Region

#Region "ListBy..."

    Public Function ProductToCustomersByProductId(ByVal value As Integer, ByVal fromDeletedDate As Date) As IQueryable(Of ProductToCustomer)
        ' Each ByProductId, ByCustomerId and ByDeletedDate shortcut builds one FilterArguments
        ' with DeletedDate >= the given date, adds an equality on the id where there is one, and
        ' hands it to the matching general method. The operator string is the index of the filter
        ' property.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = fromDeletedDate
        filterArgs.ProductId("=") = value
        ' Goes through the private filtered overload, so the result is an in-memory IQueryable and
        ' not a deferred database query.
        Return ProductToCustomers(filterArgs)
    End Function

    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal fromDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = fromDeletedDate
        filterArgs.ProductId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductToCustomersByProductId(ByVal value As Integer, ByVal fromDeletedDate As Date) As List(Of ProductToCustomer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = fromDeletedDate
        filterArgs.ProductId("=") = value
        Return ListAsProductToCustomers(filterArgs)
    End Function

    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal fromDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = fromDeletedDate
        filterArgs.ProductId("=") = value
        ' Uses FetchListForComboControl, so the result has the combo's [ID] and [Product] columns
        ' sorted by product description.
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ProductToCustomersByCustomerId(ByVal value As Integer, ByVal fromDeletedDate As Date) As IQueryable(Of ProductToCustomer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = fromDeletedDate
        filterArgs.CustomerId("=") = value
        Return ProductToCustomers(filterArgs)
    End Function

    Public Function ListAsDataTableByCustomerId(ByVal value As Integer, ByVal fromDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = fromDeletedDate
        filterArgs.CustomerId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductToCustomersByCustomerId(ByVal value As Integer, ByVal fromDeletedDate As Date) As List(Of ProductToCustomer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = fromDeletedDate
        filterArgs.CustomerId("=") = value
        Return ListAsProductToCustomers(filterArgs)
    End Function

    Public Function FetchListForComboControlByCustomerId(ByVal value As Integer, ByVal fromDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = fromDeletedDate
        filterArgs.CustomerId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters only by DeletedDate &gt;= value; no product or customer condition is added.
    ''' </summary>
    Public Function ProductToCustomersByDeletedDate(ByVal value As Date) As IQueryable(Of ProductToCustomer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ProductToCustomers(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductToCustomersByDeletedDate(ByVal value As Date) As List(Of ProductToCustomer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsProductToCustomers(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "RecordCountBy..."

    ''' <summary>
    ''' The counts use the same filter shape as the ListBy shortcuts and are answered by the
    ''' inherited RecordCount.
    ''' </summary>
    Public Function RecordCountByProductId(ByVal value As Integer, ByVal fromDeletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = fromDeletedDate
        filterArgs.ProductId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByCustomerId(ByVal value As Integer, ByVal fromDeletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = fromDeletedDate
        filterArgs.CustomerId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "ReActivate Child Records"

    ''' <summary>
    ''' Mark child records as available.
    ''' </summary>
    ''' <param name="value">The record Id of the parent</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
        ' Nothing to do here.
    End Sub

#End Region

    ''' <summary>
    ''' Builds the in-memory schema that new and loaded rows follow, with columns in the same order
    ''' as FieldNames.ToArray. The ProductId column is added under DISPLAY_FIELDNAME, which holds
    ''' the same text "ProductId".
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        ' Create empty table to act as a schema source.
        mDataTable = New DataTable

        ' Schematise empty table by creating all columns.
        With mDataTable

            ' Id.
            Dim datColumn As DataColumn
            datColumn = New DataColumn(FieldNames.ProductToCustomerId, GetType(Integer))
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)

            ' ProductId.
            datColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            ' A default of -1 here and on CustomerId below is the value that the Product and
            ' Customer properties treat as "no record": they call AddNew instead of OpenRecord.
            datColumn.DefaultValue = -1
            .Columns.Add(datColumn)

            ' CustomerId.
            datColumn = New DataColumn(FieldNames.CustomerId, GetType(Integer))
            datColumn.DefaultValue = -1
            .Columns.Add(datColumn)

            ' DeletedDate.
            datColumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            ' A live record holds Constants.EmptyDateValue, not DBNull. The DeletedDate setter,
            ' RecordData and GetProductIdsForCustomer all compare against that constant.
            datColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(datColumn)

            ' CreatedDateTime.
            datColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            ' With no default, CreatedDateTime stays DBNull until AddNew sets it, and the
            ' CreatedDateTime property reads DBNull as Date.MinValue.
            .Columns.Add(datColumn)

            ' ConcurTimeStamp.
            datColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' Stays empty for new rows. SaveRecord fills it from the @ConcurTimeStamp output
            ' parameter after each insert or update.
            datColumn.DefaultValue = Nothing
            .Columns.Add(datColumn)

        End With

    End Sub

    ''' <summary>
    ''' Returns the ProductId of every product that has no live ProductToCustomer row for any
    ''' customer, plus every product live-linked to selectedCustomerId; "live" means DeletedDate
    ''' equals Constants.EmptyDateValue. UNION removes duplicates. Example: products 1, 2 and 3,
    ''' with 2 linked to customer 8 and 3 linked to customer 9; for customer 8 the result is 1 and
    ''' 2, and for customer 9 it is 1 and 3.
    ''' </summary>
    Friend Function GetProductIdsForCustomer(ByVal selectedCustomerId As Integer) As IEnumerable(Of Integer)

        Const sqlProductLeft As String = " 
                SELECT		
                    ProductId 
                FROM		
                    Product 
                WHERE		
                    NOT EXISTS (
                        SELECT 
                            ProductToCustomerId 
                        FROM 
                            ProductToCustomer 
                        WHERE 
                            ProductToCustomer.ProductId = Product.ProductId
                                AND
                            ProductToCustomer.DeletedDate = @DeletedDate
                    )

                UNION 
    
                SELECT		
                    ProductId 
                FROM		
                    ProductToCustomer 
                WHERE		
                    CustomerId = @CustomerId
                        AND
                    ProductToCustomer.DeletedDate = @DeletedDate"

        ' The Database comes from the system arguments, which must be a SystemArguments instance
        ' or DirectCast throws InvalidCastException. mDbTransaction is still passed to
        ' ExecuteDataTable below.
        Dim dbReports As Database = DirectCast(mSysArgs, SystemArguments).Db
        Try
            Using dbCommand As DbCommand = dbReports.GetSqlStringCommand(sqlProductLeft)
            ' Both values are bound parameters, so selectedCustomerId never becomes part of the
            ' SQL text. The single @DeletedDate value serves both halves of the UNION.
            dbReports.AddInParameter(dbCommand, "CustomerId", DbType.Int32, selectedCustomerId)
            dbReports.AddInParameter(dbCommand, "DeletedDate", DbType.DateTime, Constants.EmptyDateValue)
            ' The table is filled inside the Using before disposal. The Select is deferred, but it
            ' runs over that already loaded DataTable and reads the ProductId column named by
            ' DISPLAY_FIELDNAME through NzInt.
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand) _
                .AsEnumerable() _
                .Select(Function(dr As DataRow) dr.NzInt(DISPLAY_FIELDNAME))
            End Using

        Catch ex As Exception
            ' Any failure inside the Try is passed on to the caller, so an error is not
            ' mistaken for a customer with no products.
            Throw
        End Try


    End Function

End Class
