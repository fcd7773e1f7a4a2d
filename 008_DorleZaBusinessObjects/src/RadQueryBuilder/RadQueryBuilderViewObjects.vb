' Builds and runs a SELECT over one base view object by chaining calls that collect Field entries
' into one list, then turning that list into SQL. The Select, SelectAlias and SelectFormat methods
' add columns, while the aggregate helpers add a formatted expression and make the collected
' fields GROUP BY candidates. OrderBy marks fields that were already collected for sorting.
' GetQuery assembles SELECT, FROM the base view's table, the filter's WHERE text, GROUP BY and
' ORDER BY in that order. Execute, ExecuteScaler and ExecuteToList build a command through
' BuildCommand on the base view's database and transaction, then run it.
Imports DorleZa.DbModels
Imports DorleZa.BusinessObjects.Interface
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace RadQueryBuilder

    Public Class RadQueryBuilderViewObjects
        ''' <summary>
        ''' Collected output columns in the order they were added, which sets both the SELECT list
        ''' order and the ORDER BY sequence.
        ''' </summary>
        Private _fields As New List(Of Field)
        ''' <summary>
        ''' Supplies the FROM table, plus the SysArgs and transaction used for every command and for
        ''' views made by CreateViewObjectInstance.
        ''' </summary>
        Private _baseView As BaseViewObject
        ''' <summary>
        ''' After GroupAll this points at the same list object as _fields, so fields selected later
        ''' also become GROUP BY candidates.
        ''' </summary>
        Private _groupBy As New List(Of Field)
        ''' <summary>
        ''' Only a flag here; the base view's fields are added when GetQuery runs.
        ''' </summary>
        Private _selectAll As Boolean = False
        ''' <summary>
        ''' Fallback filter used by GetQuery and BuildCommand when a call passes none.
        ''' </summary>
        Public Property FilterArgs As IFilterArguments = Nothing
        Public Sub New(businessObject As BaseViewObject)
            _baseView = businessObject
        End Sub

        Public Function SelectAll() As RadQueryBuilderViewObjects
            _selectAll = True
            Return Me
        End Function

        Public Function SelectFields(fieldList As String()) As RadQueryBuilderViewObjects
            ' Adds one entry per name under the base view's table, without the duplicate check
            ' that the Select overloads make.
            Array.ForEach(fieldList, Sub(f) _fields.Add(New Field With {.TableName = _baseView.TableName, .FieldName = f}))
            Return Me
        End Function


        Private Sub SelectAllEx()
            ' Goes through Select, so base view fields already present are skipped; this changes
            ' _fields, so the added fields persist for later calls.
            [Select](_baseView, _baseView.GetFieldNames.AsEnumerable)
        End Sub

        Public Function [Select](Of T As BaseViewObject)(fieldList As IEnumerable(Of String)) As RadQueryBuilderViewObjects
            ' The instance is created only to read its TableName; CreateViewObjectInstance
            ' describes the constructor T needs.
            Dim bus As BaseViewObject = CreateViewObjectInstance(Of T)()
            Return [Select](bus, fieldList)
        End Function

        Public Function [Select](viewObject As BaseViewObject, fieldList As IEnumerable(Of String)) As RadQueryBuilderViewObjects
            For Each fieldName As String In fieldList
                Dim f As New Field With {.TableName = viewObject.TableName, .FieldName = fieldName}
                ' Contains relies on Field's own equality to decide what counts as already
                ' selected.
                If Not _fields.Contains(f) Then
                    _fields.Add(f)
                End If
            Next
            Return Me
        End Function

        Public Function [Select](Of T As BaseViewObject)(ParamArray fieldList As String()) As RadQueryBuilderViewObjects
            Return [Select](Of T)(fieldList.AsEnumerable)
        End Function


        Public Function [Select](viewObject As BaseViewObject, ParamArray fieldList As String()) As RadQueryBuilderViewObjects
            Return [Select](viewObject, fieldList.AsEnumerable)
        End Function

        Public Function SelectAlias(Of T As BaseViewObject)(fieldName As String, fieldAlias As String) As RadQueryBuilderViewObjects
            Dim bus As BaseViewObject = CreateViewObjectInstance(Of T)()
            Return SelectAlias(bus, fieldName, fieldAlias)
        End Function

        Public Function SelectAlias(viewObject As BaseViewObject, fieldName As String, fieldAlias As String) As RadQueryBuilderViewObjects
            ' The alias travels inside the Field; the duplicate check works as in Select.
            Dim f As New Field With {.TableName = viewObject.TableName, .FieldName = fieldName, .FieldAlias = fieldAlias}
            If Not _fields.Contains(f) Then
                _fields.Add(f)
            End If
            Return Me
        End Function

        Public Function SelectFormat(Of T As BaseViewObject)([field] As String, format As String, ParamArray formatArgs As String()) As RadQueryBuilderViewObjects
            Return SelectFormat(Of T)([field], False, format, formatArgs)
        End Function


        Public Function SelectFormat(viewObject As BaseViewObject, [field] As String, format As String, ParamArray formatArgs As String()) As RadQueryBuilderViewObjects
            Return CType(SelectFormat(viewObject, [field], False, format, formatArgs), RadQueryBuilderViewObjects)
        End Function


        Public Function SelectFormat(Of T As BaseViewObject)([field] As String, isAggregate As Boolean, format As String, ParamArray formatArgs As String()) As RadQueryBuilderViewObjects
            Dim bus As BaseViewObject = CreateViewObjectInstance(Of T)()
            Return CType(SelectFormat(bus, [field], isAggregate, format, formatArgs), RadQueryBuilderViewObjects)
        End Function

        Public Function SelectFormat(viewObject As BaseViewObject, [field] As String, isAggregate As Boolean, format As String, ParamArray formatArgs As String()) As Object
            Dim args As New List(Of Object)
            ' Placeholder {0} of the format is always the table-qualified column, and formatArgs
            ' fill {1} onward; table Orders, field Id, format "COUNT({0}) AS [{1}]" and alias N
            ' give "COUNT(Orders.Id) AS [N]".
            args.Add(String.Format("{0}.{1}", viewObject.TableName, [field]))
            args.AddRange(formatArgs.AsEnumerable)
            Dim strSelect As String = String.Format(format, args.ToArray)
            ' Aggregates are flagged so GetQuery leaves them out of GROUP BY.
            Dim f As New Field With {.TableName = viewObject.TableName, .FieldName = [field], .SelectStatement = strSelect, .ExcludeFromGroupBy = isAggregate}
            If Not _fields.Contains(f) Then
                _fields.Add(f)
            End If
            ' Returns Me typed as Object; the typed overloads cast it back.
            Return Me
        End Function


        Public Function OrderBy(fieldName As String, sortingOption As SortingOptions) As RadQueryBuilderViewObjects
            ' Matches on FieldName only, so every collected field of that name, from any table,
            ' gets the option. Fields added after this call are not affected, so it has to follow
            ' the Select calls.
            For Each fld As Field In _fields
                If fld.FieldName = fieldName Then
                    fld.OrderBy = sortingOption
                End If

            Next
            Return Me
        End Function


        Public Function Count(Of T As BaseViewObject)([field] As String, aliasName As String) As RadQueryBuilderViewObjects
            ' The aggregate is excluded from grouping, and GroupAll makes every other collected
            ' field a GROUP BY key; for example, Select(Of V)("A").Count(Of V)("B", "N") groups by
            ' A.
            Return SelectFormat(Of T)([field], True, "COUNT({0}) AS [{1}]", aliasName).GroupAll
        End Function

        Public Function Count(viewObject As BaseViewObject, [field] As String, aliasName As String) As RadQueryBuilderViewObjects
            Return SelectFormat(viewObject, [field], True, "COUNT({0}) AS [{1}]", aliasName).GroupAll
        End Function

        Public Function Sum(Of T As BaseViewObject)([field] As String, aliasName As String) As RadQueryBuilderViewObjects
            Return SelectFormat(Of T)([field], True, "SUM({0}) AS [{1}]", aliasName).GroupAll
        End Function

        Public Function [Sum](viewObject As BaseViewObject, [field] As String, aliasName As String) As RadQueryBuilderViewObjects
            Return SelectFormat(viewObject, [field], True, "SUM({0}) AS [{1}]", aliasName).GroupAll
        End Function

        Public Function [Min](viewObject As BaseViewObject, [field] As String, aliasName As String) As RadQueryBuilderViewObjects
            Return SelectFormat(viewObject, [field], True, "MIN({0}) AS [{1}]", aliasName).GroupAll
        End Function

        Public Function [Max](viewObject As BaseViewObject, [field] As String, aliasName As String) As RadQueryBuilderViewObjects
            Return SelectFormat(viewObject, [field], True, "MAX({0}) AS [{1}]", aliasName).GroupAll
        End Function

        Public Function GroupAll() As RadQueryBuilderViewObjects
            ' Assigns the list reference, not a copy.
            _groupBy = _fields
            Return Me
        End Function

        Public Function GetQuery(Optional fargs As IFilterArguments = Nothing) As String
            Dim strQuery As String = String.Empty
            Dim baseobject As BaseViewObject = _baseView
            If fargs Is Nothing Then fargs = Me.FilterArgs
            ' Must run before the SELECT list is joined below.
            If _selectAll Then
                SelectAllEx()
            End If

            ' Columns are each field's SelectStatement joined by commas. FROM is always the base
            ' view's table, even for fields taken from other view objects' tables.
            strQuery &= String.Format("SELECT {0} FROM {1} ", Join(_fields.Select(Function(f As Field) f.SelectStatement).ToArray, ","), baseobject.TableName)
            Dim strGroupBy As String = String.Empty
            ' Only fields not flagged as aggregates are grouped, each rendered by
            ' AppendTableName(False); if GroupAll was never called, _groupBy is empty and no GROUP
            ' BY is emitted.
            Dim groupByFields As String() = _groupBy.Where(Function(f) f.ExcludeFromGroupBy = False).Select(Function(f) f.AppendTableName(False)).ToArray
            If groupByFields.Count > 0 Then
                strGroupBy &= String.Format(" GROUP BY {0}", String.Join(",", groupByFields))
            End If

            ' Without filter arguments no WHERE text is added; when present, the text sits between
            ' FROM and GROUP BY.
            Dim strWhere As String = If(fargs IsNot Nothing, Data.CreateWhereFromArrayList(fargs), String.Empty)
            Dim strOrderBy As String = String.Empty

            For Each fld In _fields
                If fld.OrderBy <> SortingOptions.Undefined Then
                    If strOrderBy.Length = 0 Then
                        strOrderBy &= " ORDER BY "
                    Else
                        strOrderBy &= ", "
                    End If
                    ' Sorting uses the part before " AS ", so "COUNT(Orders.Id) AS [N]" sorts by
                    ' "COUNT(Orders.Id)"; the direction word comes from the enum's description.
                    strOrderBy &= String.Format("{0} {1}", fld.SelectStatement.Split({" AS "}, StringSplitOptions.None).FirstOrDefault.Trim, fld.OrderBy.EnumDescription())
                End If
            Next

            ' Clauses are joined in SQL order: SELECT with FROM, then WHERE, GROUP BY and ORDER
            ' BY.
            Return strQuery & strWhere & strGroupBy & strOrderBy
        End Function

        Private Function BuildCommand(Optional filterArgs As IFilterArguments = Nothing) As System.Data.Common.DbCommand
            Dim obj As BaseViewObject = _baseView
            If filterArgs Is Nothing Then filterArgs = Me.FilterArgs
            ' An empty FilterArguments gives GetQuery and the command builder a non-null object
            ' when no filter exists at all.
            If filterArgs Is Nothing Then
                filterArgs = New FilterArguments
                filterArgs.ClearFilterParameters()
            End If
            Dim strQuery As String = GetQuery(filterArgs)
            ' The query text already holds the WHERE produced in GetQuery; the same filterArgs are
            ' passed alongside it to the command builder.
            Return Data.CreateCommandIgnoreCreatingWhere(obj.SysArgs.Db, obj.DbTransaction, filterArgs, strQuery)
        End Function

        Public Function Execute(Optional filterArgs As IFilterArguments = Nothing, Optional usePascalCasing As Boolean = False) As DataTable
            ' The command is disposed once the table has been filled.
            Using cmd As System.Data.Common.DbCommand = BuildCommand(filterArgs)
                Dim retVal As DataTable = Torvovia.Core.Data.ExecuteDataTable(_baseView.SysArgs, _baseView.DbTransaction, cmd)
                If usePascalCasing Then
                    ' Applied to the result table before it is returned.
                    Util.ConvertPascalCase(retVal)
                End If
                Return retVal
            End Using
        End Function

        Public Function ExecuteScaler(Of T)(Optional filterArgs As IFilterArguments = Nothing) As T
            Dim obj As BaseViewObject = _baseView
            Using cmd As System.Data.Common.DbCommand = BuildCommand(filterArgs)
                ' The default passed is the default value of T, so T needs no constructor.
                ' Value types get their zero value.
                Return Data.ExecuteScalar(obj.SysArgs, obj.DbTransaction, cmd, CType(Nothing, T))
            End Using
        End Function


        Public Function ExecuteToList(Of T)(ifNull As T, Optional filterArgs As IFilterArguments = Nothing) As List(Of T)
            Dim dt As DataTable = Execute(filterArgs)
            ' Ensures a single column is read per row.
            If dt.Columns.Count > 1 Then
                Throw New ApplicationException("ExecuteToList only allows for one field in the select statement.")
            End If

            ' Each row becomes one list item read from the first column, with ifNull standing in
            ' wherever Nz finds no value.
            Return dt.AsEnumerable.Select(Function(dr) dr.Nz(Of T)(dt.Columns(0).ColumnName, ifNull)).ToList

        End Function


        Public Function CreateViewObjectInstance(Of T As BaseViewObject)() As BaseViewObject
            ' T needs a public constructor taking SysArgs and a transaction, otherwise Activator
            ' throws at run time; the new object shares the base view's transaction.
            Return CType(Activator.CreateInstance(GetType(T), _baseView.SysArgs, _baseView.DbTransaction), BaseViewObject)
        End Function

        Public Function CreateViewObjectInstance(businessObjectType As Type) As BaseViewObject
            ' Compares the direct base type only, so a class two levels below BaseBusinessClass is
            ' rejected with InvalidCastException.
            If GetType(BaseBusinessClass) = businessObjectType.BaseType Then
                Return CType(Activator.CreateInstance(businessObjectType, _baseView.SysArgs, _baseView.DbTransaction), BaseViewObject)
            Else
                Throw New InvalidCastException(String.Format("Unable to cast {0} to BaseBusinessClass.", businessObjectType))
            End If
        End Function

    End Class
End Namespace
