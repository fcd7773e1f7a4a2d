Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Reflection
Namespace RadQueryBuilder
''' <summary>
''' Fluent builder for one SELECT over a base table. Joins, selected fields, GROUP BY and CTEs build
''' up across calls, and the SQL text is produced only when the query is built or run.
''' </summary>
Public Class RadQueryBuilder


#Region "Property Declarations"
    Private _fields As New List(Of Field)
    Private _baseTable As BaseBusinessClass
    ''' <summary>
    ''' Manage the current subtable we are working with for logic processes
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private _currentTable As BaseBusinessClass = Nothing
    ''' <summary>
    ''' Keyed by the joined business object, so joining the same key twice makes Dictionary.Add
    ''' throw.
    ''' </summary>
    Private _foreignTables As New Dictionary(Of BaseBusinessClass, JoinKeys)
    ''' <summary>
    ''' After GroupAll this refers to the same list as _fields, so fields selected later are grouped
    ''' too.
    ''' </summary>
    Private _groupBy As New List(Of Field)
    Private _selectAll As Boolean = False
    Private _ctes As New List(Of RadQueryBuilderCte)
    Public Property IsCte As Boolean = False
    Public Property FilterArgs As IFilterArguments = Nothing
#End Region

#Region "Constructors"
    Sub New(ByVal businessObject As BaseBusinessClass)
        _baseTable = businessObject
    End Sub
#End Region

#Region "Join Functions"
    Public Function InnerJoin(Of T As BaseBusinessClass)(Optional businessObject As BaseBusinessClass = Nothing, Optional primaryKey As String = "", Optional foreignKey As String = "") As RadQueryBuilder
        Return Join(Of T)(JoinType.InnerJoin, businessObject, primaryKey, foreignKey)
    End Function
    Public Function RightJoin(Of T As BaseBusinessClass)(Optional businessObject As BaseBusinessClass = Nothing, Optional primaryKey As String = "", Optional foreignKey As String = "") As RadQueryBuilder
        Return Join(Of T)(JoinType.RightJoin, businessObject, primaryKey, foreignKey)
    End Function
    Public Function LeftJoin(Of T As BaseBusinessClass)(Optional businessObject As BaseBusinessClass = Nothing, Optional primaryKey As String = "", Optional foreignKey As String = "") As RadQueryBuilder
        Return Join(Of T)(JoinType.LeftJoin, businessObject, primaryKey, foreignKey)
    End Function
    Public Function FullJoin(Of T As BaseBusinessClass)(Optional businessObject As BaseBusinessClass = Nothing, Optional primaryKey As String = "", Optional foreignKey As String = "") As RadQueryBuilder
        Return Join(Of T)(JoinType.FullJoin, businessObject, primaryKey, foreignKey)
    End Function
    ''' <summary>
    ''' T supplies the table on the other side of the ON clause. When foreignKey is empty, it comes
    ''' from a property on T that returns businessObject's type and is named after it.
    ''' </summary>
    Friend Function Join(Of T As BaseBusinessClass)(joinType As JoinType, Optional businessObject As BaseBusinessClass = Nothing, Optional primaryKey As String = "", Optional foreignKey As String = "") As RadQueryBuilder
        ' Instantiate an object of the join class type.
        Dim foreignObject As BaseBusinessClass = CreateBusinessObjectInstance(Of T)()
        ' With no businessObject, T is the table joined onto the base table, e.g.
        ' Grower.GrowerId = Pallet.GrowerId for a Pallet query joining Grower.
        If businessObject Is Nothing Then
            businessObject = foreignObject
            foreignObject = _baseTable
        End If

        ' If no ForeignKey is provided, try to lookup a property which joins to businessObject 
        ' and get the businessObjects PrimaryKeyFieldName.
        If (foreignKey.Length = 0) Then

            Dim props = From p In foreignObject.GetType().GetProperties() _
            Where p.PropertyType Is businessObject.GetType AndAlso p.Name = businessObject.GetTypeName

            If (props.Count = 0) Then
                Throw New Exception( _
                    String.Format( _
                        "Unable to lookup foreign key because there is no property which lazy loads a {0} in {1}", _
                        businessObject.GetTypeName(), _
                        foreignObject.GetTypeName()))

            Else
                ' Only the first matching property is used if several qualify.
                Dim prop As PropertyInfo = props.First
                Dim propType As Type = prop.PropertyType
                Dim business As BaseBusinessClass = CreateBusinessObjectInstance(propType)

                foreignKey = business.PrimaryKeyFieldName

            End If

        End If

        ' If no foreign object is provided assume it is the base table.
        If foreignObject Is Nothing Then foreignObject = _baseTable

        ' If no PrimaryKey is provided, we'll assume it's the PrimaryKeyFieldName of the businessobject.
        If (primaryKey.Length = 0) Then primaryKey = businessObject.PrimaryKeyFieldName()

        ' Rendered later as "JOIN businessObject.PrimaryKey = ForeignObject.ForeignKey", e.g.
        ' Grower.GrowerId = Pallet.GrowerId.
        _foreignTables.Add( _
            businessObject, _
            New JoinKeys() With { _
                             .JoinType = joinType, _
                             .PrimaryKey = primaryKey, _
                             .ForeignObject = foreignObject, _
                             .ForeignKey = foreignKey})

        Return Me
    End Function

#End Region

#Region "Select Functions"
    Public Function SelectAll() As RadQueryBuilder
        _selectAll = True
        Return Me
    End Function

    ''' <summary>
    ''' Adds base-table fields without the duplicate check used by Select.
    ''' </summary>
    Public Function SelectFields(fieldList As String()) As RadQueryBuilder
        Array.ForEach(Of String)(fieldList, Sub(f As String) _fields.Add(New Field() With {
                                                                        .TableName = _baseTable.TableName,
                                                                        .FieldName = f}))
        Return Me
    End Function

    ''' <summary>
    ''' Runs at query-build time rather than in SelectAll, so joins added after SelectAll still have
    ''' their fields selected. It must run after all joins are registered.
    ''' </summary>
    Private Sub SelectAllEx()
        'Select all of the _baseTable fields and add them to the _fields list
        [Select](_baseTable, _baseTable.GetFieldNames())

        'Loop Through each foreign key joined object, selecting all of their fields.
        For Each bc In _foreignTables.Keys
            [Select](bc, bc.GetFieldNames())
        Next bc
    End Sub

    Public Function [Select](Of T As BaseBusinessClass)(fieldList As IEnumerable(Of String)) As RadQueryBuilder
        Return [Select](CreateBusinessObjectInstance(Of T)(), fieldList)
    End Function

    Private Function [Select](business As BaseBusinessClass, fieldList As IEnumerable(Of String)) As RadQueryBuilder
        'Loop through each field and add a field object for TableName.FieldName to the list, 
        'however don't add a duplicate field to the list.
        For Each f In fieldList
            Dim sf As String = String.Format("{0}.{1}", business.TableName, f)

            ' Create a new field object
            Dim bf As New Field With {
                    .TableName = business.TableName,
                    .FieldName = f}
            If Not _fields.Contains(bf) Then _fields.Add(bf)

        Next

        Return Me
    End Function
    Public Function [Select](Of T As BaseBusinessClass)(ParamArray fieldList As String()) As RadQueryBuilder
        Return [Select](Of T)(fieldList.AsEnumerable())
    End Function
    Public Function [SelectAlias](Of T As BaseBusinessClass)(fieldName As String, fieldAlias As String) As RadQueryBuilder
        Dim business As BaseBusinessClass = CreateBusinessObjectInstance(Of T)()
        Dim bf As New Field With {
                            .TableName = business.TableName,
                            .FieldName = fieldName,
                            .FieldAlias = fieldAlias}
        If Not _fields.Contains(bf) Then _fields.Add(bf)
        Return Me
    End Function

    ''' <summary>
    ''' Formats the a select statement according to the field, a select format, and array of string format arguments.  The field will be appended to the first format args index and
    ''' filled in as the first paramter in the string.format function.
    ''' </summary>
    ''' <typeparam name="T">The type of object that the select statement will select from</typeparam>
    ''' <param name="field">The field to  include in the select statement - can be made to also include an index by specifying the field and index [Fieldname]</param>
    ''' <param name="format">The format for the string</param>
    ''' <param name="formatArgs">The array of format arguments NOTE; the field and any index specified will be the first formatting argument in the string</param>
    ''' <returns></returns>
    ''' <remarks>Adds the field to the select list in the format TABLENAME.FIELDNAME AS ALIAS with the alias being 
    ''' the select function formatted string</remarks>
    Public Function SelectFormat(Of T As BaseBusinessClass)(ByVal field As String, format As String, ParamArray formatArgs As String()) As RadQueryBuilder
        Return SelectFormat(Of T)(field, False, format, formatArgs)

    End Function

    ''' <summary>
    ''' The qualified field becomes {0}, and formatArgs shift to {1} onward. For example, field
    ''' "Weight", format "SUM({0}) AS {1}" and arg "TotalWeight" give "SUM(Pallet.Weight) AS
    ''' TotalWeight". isAggregate keeps the field out of GROUP BY.
    ''' </summary>
    Public Function SelectFormat(Of T As BaseBusinessClass)(ByVal field As String, isAggregate As Boolean, format As String, ParamArray formatArgs As String()) As RadQueryBuilder
        Dim business As BaseBusinessClass = CreateBusinessObjectInstance(Of T)()


        Dim fargs As New List(Of Object)
        fargs.Add(String.Format("{0}.{1}", business.TableName, field))
        fargs.AddRange(formatArgs.AsEnumerable())


        Dim selectStatement As String = String.Format(format, fargs.ToArray)

        Dim bf As New Field With {
                .TableName = business.TableName,
                .FieldName = field,
                .SelectStatement = selectStatement,
                .ExcludeFromGroupBy = isAggregate}
        If Not _fields.Contains(bf) Then _fields.Add(bf)

        Return Me
    End Function


    ''' <summary>
    ''' The field is qualified with the CTE alias instead of a table name, so the CTE must also be
    ''' joined via JoinCte for the reference to resolve.
    ''' </summary>
    Public Function SelectFromCte(cte As RadQueryBuilderCte, field As String) As RadQueryBuilder

        Dim bf As New Field With {
                            .TableName = cte.CteAlias,
                            .FieldName = field}

        If Not _fields.Contains(bf) Then
            _fields.Add(bf)
        End If

        Return Me
    End Function

    ''' <summary>
    ''' Each aggregate helper also calls GroupAll, so every non-aggregate field selected is grouped.
    ''' </summary>
    Public Function CountDistinct(Of T As BaseBusinessClass)(field As String, aliasName As String) As RadQueryBuilder
        Return SelectFormat(Of T)(field, True, "COUNT(DISTINCT {0}) AS {1}", aliasName).GroupAll
    End Function

    Public Function Count(Of T As BaseBusinessClass)(field As String, aliasName As String) As RadQueryBuilder
        Return SelectFormat(Of T)(field, True, "COUNT({0}) AS {1}", aliasName).GroupAll
    End Function

    Public Function Sum(Of T As BaseBusinessClass)(field As String, aliasName As String) As RadQueryBuilder
        Return SelectFormat(Of T)(field, True, "SUM({0}) AS {1}", aliasName).GroupAll
    End Function

    Public Function Min(Of T As BaseBusinessClass)(field As String, aliasName As String, Optional isBoolean As Boolean = False) As RadQueryBuilder
        If Not isBoolean Then
            Return SelectFormat(Of T)(field, True, "MIN({0}) AS {1}", aliasName).GroupAll
        Else
            ' A boolean column is cast to INT first so MIN works on 0/1 values.
            Return SelectFormat(Of T)(field, True, "MIN(CAST({0} AS INT)) AS {1}", aliasName).GroupAll
        End If
    End Function

    Public Function Max(Of T As BaseBusinessClass)(field As String, aliasName As String, Optional isBoolean As Boolean = False) As RadQueryBuilder
        If Not isBoolean Then
            Return SelectFormat(Of T)(field, True, "MAX({0}) AS {1}", aliasName).GroupAll
        Else
            ' A boolean column is cast to INT first so MAX works on 0/1 values.
            Return SelectFormat(Of T)(field, True, "MAX(CAST({0} AS INT)) AS {1}", aliasName).GroupAll
        End If
    End Function
#End Region

#Region "Group By Functions"

    Public Function GroupAll() As RadQueryBuilder
        ' Assigns the list reference, not a copy.
        _groupBy = _fields
        Return Me
    End Function

#End Region

#Region "Execute Functions"

    ''' <summary>
    ''' Output order: "WITH a AS (...),b AS (...)", then SELECT ... FROM base, table joins, CTE
    ''' joins, WHERE, GROUP BY. Each CTE builder is called without arguments, so its own
    ''' IsCte/FilterArgs path supplies its WHERE.
    ''' </summary>
    Public Function GetQuery(Optional fargs As IFilterArguments = Nothing) As String
        Dim selectQuery As String = String.Empty
        Dim query As String

        'Set the current datamanager table as the base table.
        Dim business As BaseBusinessClass = _baseTable

        Dim firstCTE As Boolean = True

        For Each cte In _ctes

            selectQuery &= String.Format("{0}{1} AS ({2})", If(firstCTE, "WITH ", ","), cte.CteAlias, cte.Builder.GetQuery())
            firstCTE = False

        Next

        ' If the selct all flag is turned on, then select all of the field for the
        ' BaseBusinessClass and all of the fields of the Foreign Tables.
        If (_selectAll) Then
            ' Fields already in _fields are not added again when GetQuery runs more than once.
            SelectAllEx()
        End If

        ' Begin building the select statement.
        selectQuery &= String.Format("SELECT {0} FROM {1} ", Strings.Join(_fields.Select(Function(f) f.SelectStatement).ToArray(), ","), business.TableName)

        ' Loop through the foreign tables constructing the join statements.
        For Each bc As BaseBusinessClass In _foreignTables.Keys.ToList()
            selectQuery &= String.Format("{0} {1} ON {2}.{3} = {4}.{5} ", _
                                         _foreignTables(bc).JoinType.EnumDescription, _
                                         bc.TableName, bc.TableName, _foreignTables(bc).PrimaryKey, _
                                         _foreignTables(bc).ForeignObject.TableName, _foreignTables(bc).ForeignKey)


        Next
        ' Loop through the cte's constructing the join statements.
        For Each cte In _ctes

            ' Both sides use PrimaryKey; JoinCte sets PrimaryKey and ForeignKey to the same
            ' keyField.
            Dim s As String = String.Format("{0} {1} ON {2}.{3} = {4}.{5} ", _
                                       cte.JoinKey.JoinType.EnumDescription(), _
                                       cte.CteAlias, cte.CteAlias, cte.JoinKey.PrimaryKey, _
                                       cte.JoinKey.ForeignObject.TableName, cte.JoinKey.PrimaryKey)
            selectQuery &= s
        Next


        Dim groupBy As String = String.Empty

        ' Aliases are dropped here because GROUP BY needs the plain Table.Field expression.
        Dim groupByList = _groupBy.Where(Function(f) Not f.ExcludeFromGroupBy).Select(Function(f) f.AppendTableName(False)).ToArray()
        'Add the group by to the string
        If groupByList.Count > 0 Then
            groupBy &= " GROUP BY " & String.Join(",", groupByList)
        End If

        ' A builder made into a CTE uses its stored FilterArgs and ignores the fargs passed in.
        If IsCte = True AndAlso FilterArgs IsNot Nothing Then
            query = selectQuery & Torvovia.Core.Data.CreateWhereFromArrayList(FilterArgs) & groupBy
        Else
            Dim where As String = If(fargs IsNot Nothing, Torvovia.Core.Data.CreateWhereFromArrayList(fargs), String.Empty)

            query = selectQuery & where & groupBy

        End If


        'Return the full sql query
        Return query


    End Function
    Private Function BuildCommand(Optional filterArgs As IFilterArguments = Nothing, Optional handleWhereConditions As Boolean = False) As DbCommand

        'Set the current datamanager table as the base table.
        Dim business As BaseBusinessClass = _baseTable

        ' An empty argument set is created so CTE parameters below have somewhere to go.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
            filterArgs.ClearFilterParameters()
        End If

        ' The query is built before the CTE parameters are merged, so the outer WHERE holds only
        ' outer conditions. The CTE conditions are already inside the CTE text.
        Dim query As String = Me.GetQuery(filterArgs)

        For Each cte In _ctes

            If cte.Builder.FilterArgs IsNot Nothing Then
                ' This adds to the caller's filterArgs object, so reusing it for another call
                ' carries these parameters along.
                For Each c In cte.Builder.FilterArgs.FilterParameters
                    filterArgs.FilterParameters.Add(c)
                Next
            End If
        Next

        Dim cmd As DbCommand = Torvovia.Core.Data.CreateCommandIgnoreCreatingWhere(business.SysArgs.Db, business.DbTransaction, filterArgs, query)

        'Since CreateCommand won't handle parameterizing where conditions, here we are taking care of those.
        If (handleWhereConditions) Then

            ' Only parameters that have a WhereCondition are added here.
            For Each f In filterArgs.FilterParameters

                If Not String.IsNullOrEmpty(f.WhereCondition) Then
                    business.SysArgs.Db.AddInParameter(cmd, f.ParameterName, f.DbType, f.FieldValue)
                End If

            Next

        End If

        Return cmd


    End Function
    Public Function Execute(Optional filterArgs As IFilterArguments = Nothing, Optional usePascalCasing As Boolean = False, Optional handleWhereConditions As Boolean = False) As DataTable

        ' The command is disposed on return; the filled DataTable stays usable.
        Using cmd As DbCommand = BuildCommand(filterArgs, handleWhereConditions)
            Dim dt As DataTable = Torvovia.Core.Data.ExecuteDataTable(_baseTable.SysArgs, _baseTable.DbTransaction, cmd)

            If usePascalCasing = True Then Call Util.ConvertPascalCase(dt)
            Execute = dt
        End Using
    End Function

    Public Function ExecuteScaler(Of T)(Optional filterArgs As IFilterArguments = Nothing) As T

        Dim business As BaseBusinessClass = _baseTable

        Using cmd As DbCommand = BuildCommand(filterArgs)

            ' The fallback is a new T when T has a parameterless constructor, otherwise Nothing;
            ' value types give 0/False.
            ExecuteScaler = Torvovia.Core.Data.ExecuteScalar(Of T)(business.SysArgs, business.DbTransaction, cmd, If(GetType(T).IsValueType OrElse GetType(T).GetConstructor(Type.EmptyTypes) IsNot Nothing, Activator.CreateInstance(Of T)(), Nothing))

        End Using

    End Function

    Public Function ExecuteToList(Of T)(ifNull As T, Optional filterArgs As IFilterArguments = Nothing, Optional ignoreNulls As Boolean = False) As List(Of T)

        Dim dt As DataTable = Execute(filterArgs)

        ' Exactly one selected column is allowed.
        If dt.Columns.Count > 1 Then
            Throw New ApplicationException("ExecuteToList only allows for one field in the select statement.")
        End If

        ' Convert the dtatabla into a list and return the list.
        Dim l As List(Of T)
        If ignoreNulls Then
            ' With ignoreNulls, DBNull becomes Nothing (the default of T, e.g. 0 for Integer)
            ' instead of ifNull.
            l = (From dr In dt Select If(IsDBNull(dr(dt.Columns(0).ColumnName)), Nothing, dr.Nz(dt.Columns(0).ColumnName, ifNull))).ToList()
        Else
            l = (From dr In dt Select dr.Nz(dt.Columns(0).ColumnName, ifNull)).ToList()
        End If

        Return l

    End Function

#End Region

#Region "Business Object Helper Methods"
    ''' <summary>
    ''' T needs a constructor taking (SysArgs, DbTransaction). The new object shares the base
    ''' table's transaction.
    ''' </summary>
    Private Function CreateBusinessObjectInstance(Of T As BaseBusinessClass)() As BaseBusinessClass

        Dim business As BaseBusinessClass = Activator.CreateInstance(GetType(T), _baseTable.SysArgs, _baseTable.DbTransaction)

        Return business

    End Function
    Private Function CreateBusinessObjectInstance(ByVal businessObjectType As Type) As BaseBusinessClass

        ' Any subclass of BaseBusinessClass passes; other types throw InvalidCastException.
        If businessObjectType.IsSubclassOf(GetType(BaseBusinessClass)) Then

            Return Activator.CreateInstance(businessObjectType, _baseTable.SysArgs, _baseTable.DbTransaction)

        Else

            Throw New InvalidCastException( _
                String.Format( _
                    "Unable to cast {0} to BaseBusinessClass.", _
                    businessObjectType))

        End If

    End Function


#End Region

#Region "Nested Query Functions"
    ''' <summary>
    ''' Always an inner join on keyField, named the same in the CTE and in T. Setting cte.JoinKey
    ''' overwrites any join set earlier on this cte.
    ''' </summary>
    Public Function JoinCte(Of T As BaseBusinessClass)(cte As RadQueryBuilderCte, keyField As String) As RadQueryBuilder

        Dim business As BaseBusinessClass = CreateBusinessObjectInstance(Of T)()

        Dim jk As JoinKeys = New JoinKeys With {
            .JoinType = JoinType.InnerJoin,
            .PrimaryKey = keyField,
            .ForeignObject = business,
            .ForeignKey = keyField
        }

        cte.JoinKey = jk

        ' A CTE already in the list is not added again.
        If Not _ctes.Contains(cte) Then
            _ctes.Add(cte)
        End If

        Return Me

    End Function
    ''' <summary>
    ''' Marks this builder as a CTE and returns a wrapper around it, not a copy. Later changes to
    ''' this builder change the CTE text.
    ''' </summary>
    Public Function BuildCte(cteAlias As String, Optional fargs As IFilterArguments = Nothing) As RadQueryBuilderCte
        FilterArgs = fargs
        IsCte = True

        Dim cte As New RadQueryBuilderCte With {
            .Builder = Me,
            .CteAlias = cteAlias
        }

        Return cte

    End Function
#End Region


End Class

End Namespace
