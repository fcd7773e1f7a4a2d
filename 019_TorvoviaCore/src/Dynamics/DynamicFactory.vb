' Builds runtime types with Reflection.Emit that derive from a given base class and add one
' private field plus a get/set accessor pair for each dictionary entry or DataTable column the
' base class does not already expose as a property. The DataTable path also attaches LINQ to SQL
' Table and Column mapping attributes, so the emitted type maps onto the source table or view,
' whose columns are read through a SELECT when only a connection string and name are given. The
' remaining members manage SQL Server views in the pvt schema, named from a pivot reporting
' template id, by dropping an existing view or wrapping SELECT text in a new view through dynamic
' SQL. When no new property is needed, the base class itself is returned instead of an emitted
' type.
Imports System.Reflection.Emit
Imports System.Threading
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient

Namespace Dynamics
    ''' <summary>
    ''' Holds only Shared members and no shared state, so its methods can be called in any order.
    ''' </summary>
    Public Class DynamicFactory

        ''' <summary>
        ''' Each key becomes a property name and the runtime type of its value becomes the property
        ''' type; the values themselves are not stored. For example, {"Name" -&gt; "x", "Age" -&gt;
        ''' 5} on a base lacking both yields String Name and Int32 Age. A Nothing value fails at
        ''' GetType.
        ''' </summary>
        Public Shared Function CreateMyNewType(ByVal newTypeName As String, ByVal dict As Dictionary(Of String, Object), ByVal baseClassType As Type) As Type
            Dim isAllFields As Boolean = True
            ' Every call defines a new run-only dynamic assembly named tmpAssembly, so repeated
            ' calls produce types in separate assemblies that cannot be saved to disk.
            Dim tb As TypeBuilder = Thread.GetDomain().DefineDynamicAssembly(New AssemblyName("tmpAssembly"), AssemblyBuilderAccess.Run).DefineDynamicModule("tmpModule").DefineType(newTypeName, TypeAttributes.Public, baseClassType)
            Dim key As String = Nothing
            Dim propType As Type = Nothing
            ' An instance is created only to query its properties, so baseClassType needs a public
            ' parameterless constructor or Activator throws.
            Dim aNewObjectOfBaseClassType As Object = Activator.CreateInstance(baseClassType)
            For Each kv As KeyValuePair(Of String, Object) In dict
                key = kv.Key
                propType = kv.Value.GetType()
                ' A key that matches an existing base property is skipped, leaving the inherited
                ' property in place.
                Dim pi As PropertyInfo = aNewObjectOfBaseClassType.GetType.GetProperty(key)
                If pi Is Nothing Then
                    ' Create the class fields and property helper methods
                    Dim myField As FieldBuilder = tb.DefineField("_" & key, propType, FieldAttributes.Private)
                    Dim myCustomProperty As PropertyBuilder = tb.DefineProperty(key, PropertyAttributes.None, propType, New Type() {propType})
                    ' FamANDAssem and Family combine to the FamORAssem bits, so the accessors are
                    ' visible to derived types and the same assembly rather than public.
                    Dim custNamePropertyGetSetAttributes As MethodAttributes = MethodAttributes.FamANDAssem Or MethodAttributes.Family Or MethodAttributes.HideBySig
                    Dim myCustomPropertyGetAccessor As MethodBuilder = tb.DefineMethod("get_value", custNamePropertyGetSetAttributes, propType, Nothing)
                    Dim custNamePropertyGetIL As ILGenerator = myCustomPropertyGetAccessor.GetILGenerator()
                    ' The getter loads the instance, reads the backing field and returns it.
                    custNamePropertyGetIL.Emit(OpCodes.Ldarg_0)
                    custNamePropertyGetIL.Emit(OpCodes.Ldfld, myField)
                    custNamePropertyGetIL.Emit(OpCodes.Ret)
                    Dim myCustomPropertySetAccessor As MethodBuilder = tb.DefineMethod("set_value", custNamePropertyGetSetAttributes, Nothing, New Type() {propType})
                    Dim custNamePropertySetIL As ILGenerator = myCustomPropertySetAccessor.GetILGenerator()
                    ' The setter loads the instance and the incoming value, then stores the value
                    ' in the backing field.
                    custNamePropertySetIL.Emit(OpCodes.Ldarg_0)
                    custNamePropertySetIL.Emit(OpCodes.Ldarg_1)
                    custNamePropertySetIL.Emit(OpCodes.Stfld, myField)
                    custNamePropertySetIL.Emit(OpCodes.Ret)
                    myCustomProperty.SetGetMethod(myCustomPropertyGetAccessor)
                    myCustomProperty.SetSetMethod(myCustomPropertySetAccessor)
                    isAllFields = False
                End If
            Next
            ' If every key matched a base property, including the empty-dictionary case, the
            ' builder is discarded and the base type is returned unchanged.
            If isAllFields Then Return baseClassType Else Return tb.CreateType()
        End Function

        ''' <summary>
        ''' Strips every non-word character to form a type name, e.g. "[pvt].[PivotRepTmpl_7]"
        ''' becomes "pvtPivotRepTmpl_7"; the 1.5 second limit bounds the match time.
        ''' </summary>
        Private Shared Function GetNewTypeName(ByVal strIn As String) As String
            Try
                ' Replace invalid characters with empty strings.
                Return Regex.Replace(strIn, "[^\w]", "", RegexOptions.None, TimeSpan.FromSeconds(1.5))
            Catch ex As RegexMatchTimeoutException
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' For id 42 this returns "PivotRepTmpl_42", the bare name passed to the view-creating
        ''' overload.
        ''' </summary>
        Public Shared Function GetPivotViewNameWithOutSchema(ByVal pivotReportingTemplateId As Integer) As String
            Return String.Format("PivotRepTmpl_{0}", pivotReportingTemplateId.ToString())
        End Function

        ''' <summary>
        ''' For id 42 this returns "[pvt].[PivotRepTmpl_42]", bracketed for use in OBJECT_ID and
        ''' DROP VIEW.
        ''' </summary>
        Public Shared Function GetPivotViewNameWithSchema(ByVal pivotReportingTemplateId As Integer) As String
            Return String.Format("[pvt].[PivotRepTmpl_{0}]", pivotReportingTemplateId.ToString())
        End Function

        ''' <summary>
        ''' With a transaction, the command runs on the transaction's connection and is enlisted in
        ''' it, leaving that connection open for the caller; otherwise a private connection is
        ''' opened and closed in Finally. A supplied transaction must be a SqlTransaction or the
        ''' casts fail.
        ''' </summary>
        Public Shared Sub DropPivotViewIfExists(ByVal sqlConnectionString As String, ByVal dbTrans As System.Data.Common.DbTransaction, ByVal pivotReportingTemplateId As Integer)
            Dim sqlConn As SqlConnection = Nothing
            Dim viewName As String = GetPivotViewNameWithSchema(pivotReportingTemplateId)
            Try
                Dim updCmd As SqlCommand
                If dbTrans Is Nothing Then
                    sqlConn = New SqlConnection(sqlConnectionString)
                    sqlConn.Open()
                    updCmd = sqlConn.CreateCommand()
                Else
                    updCmd = CType(dbTrans.Connection.CreateCommand, SqlCommand)
                    updCmd.Transaction = CType(dbTrans, SqlTransaction)
                End If
                ' The IF EXISTS guard makes dropping a view that does not exist a no-op instead of
                ' an error.
                Dim TSql As String = String.Format("IF EXISTS (SELECT * FROM sys.views WHERE object_id = OBJECT_ID(N'{0}'))", viewName) &
                    String.Format(" DROP VIEW {0}", viewName)
                updCmd.CommandText = TSql
                updCmd.ExecuteNonQuery()
            Catch ex As Exception
                Throw ex
            Finally
                ' Only the connection opened here is closed; a caller's transaction connection is
                ' left alone.
                If sqlConn IsNot Nothing Then sqlConn.Close()
            End Try
        End Sub

        Public Shared Function CreateViewForPivotFromSql(ByVal sqlConnectionString As String, ByVal sql As String, ByVal pivotReportingTemplateId As Integer) As String
            Dim viewName As String = GetPivotViewNameWithOutSchema(pivotReportingTemplateId)
            Return CreateViewForPivotFromSql(sqlConnectionString, sql, viewName)
        End Function

        ''' <summary>
        ''' Returns the object to query: the name taken from a bare "SELECT * FROM x", or the
        ''' schema-qualified view it creates. The ORDER BY check is a case-insensitive substring
        ''' match on the whole text.
        ''' </summary>
        Public Shared Function CreateViewForPivotFromSql(ByVal sqlConnectionString As String, ByVal sql As String, ByVal viewNameWithoutSchema As String) As String
            If sql.Length = 0 Then Throw New ArgumentException("Unable to create a view from blank Sql text.")
            If sql.ToUpper.Contains("ORDER BY") Then Throw New ArgumentException("Unable to create a view from Sql text containing an 'ORDER BY' clause")
            Dim ViewOrTable As String
            ' Splitting on single spaces means "SELECT * FROM vwAgent" yields four tokens and
            ' returns "vwAgent" with no view created; a double space or a line break adds tokens
            ' and sends the query down the view-creating path.
            Dim tokens() As String = Split(sql, " ")
            If tokens.Length = 4 _
                AndAlso (tokens(0).ToUpper = "SELECT" _
                And tokens(1).ToUpper = "*" _
                And tokens(2).ToUpper = "FROM") Then
                ' Query of the form SELECT * FROM vwAgent, create no view from a real view.
                ViewOrTable = tokens(3)
            Else
                ' Construct a view.
                Dim sqlConn As SqlConnection = Nothing
                Try
                    sqlConn = New SqlConnection(sqlConnectionString)
                    sqlConn.Open()
                    Dim sqlCmd As SqlCommand = sqlConn.CreateCommand
                    ' The SQL is embedded in an N'...' literal below, so quotes are doubled, e.g.
                    ' WHERE a = 'x' becomes WHERE a = ''x''.
                    Dim preparedSql As String = sql.Replace("'", "''")
                    Dim viewName As String = String.Format("[pvt].[{0}]", viewNameWithoutSchema)
                    DropViewAndCreate(sqlCmd, viewName, preparedSql)

                    ' The return value is not kept; an exception raised here propagates through
                    ' the Catch and no name is returned.
                    Data.SQLServerClient.GetInfoSchema(sqlConnectionString, viewName)
                    ViewOrTable = viewName
                Catch ex As Exception
                    ' Duplicate Column Names.
                    Throw ex
                Finally
                    If sqlConn IsNot Nothing Then sqlConn.Close()
                End Try
            End If
            Return ViewOrTable
        End Function

        Private Shared Sub DropViewAndCreate(cmd As SqlCommand, ByVal viewName As String, ByVal preparedSql As String)
            Dim TSql As String = String.Format("IF EXISTS (SELECT * FROM sys.views WHERE object_id = OBJECT_ID(N'{0}'))", viewName) &
                String.Format(" DROP VIEW {0}", viewName) &
                String.Format(" EXEC dbo.sp_executesql @statement = N'CREATE VIEW {0}", viewName) &
                " AS " &
                String.Format("{0}", preparedSql) &
                "'"
            cmd.CommandText = TSql
            cmd.ExecuteNonQuery()
        End Sub

        ''' <summary>
        ''' Reads the column layout from SELECT * on the named object; fullTableName also supplies
        ''' the Table mapping name and, stripped of non-word characters, the type name.
        ''' </summary>
        Public Shared Function CreateMyNewType(ByVal sqlConnectionString As String, ByVal fullTableName As String, ByVal baseClassType As Type, ByVal excludePropertyNames As Generic.List(Of String)) As Type
            Dim tableFormat As DataTable = Data.SQLServerClient.GetDataTableFormatOnly(sqlConnectionString, String.Format("SELECT * FROM {0}", fullTableName))
            Return CreateMyNewType(tableFormat, baseClassType, fullTableName, excludePropertyNames)
        End Function

        ''' <summary>
        ''' Excluded columns are removed from the caller's DataTable itself, and
        ''' excludePropertyNames must not be Nothing because its Count is read.
        ''' </summary>
        Public Shared Function CreateMyNewType(ByVal dt As DataTable, ByVal baseClassType As Type, ByVal fullTableName As String, ByVal excludePropertyNames As Generic.List(Of String)) As Type
            Dim isAllFields As Boolean = True
            Dim newTypeName = GetNewTypeName(fullTableName)
            Dim tb As TypeBuilder = Thread.GetDomain().DefineDynamicAssembly(New AssemblyName("tmpAssembly"), AssemblyBuilderAccess.Run).DefineDynamicModule("tmpModule").DefineType(newTypeName, TypeAttributes.Public, baseClassType)

            ' Define the class we are going to create, mapped to the table or view.
            Dim tableAttrib = fullTableName

            ' The TableAttribute is built through its parameterless constructor with only its Name
            ' property set to fullTableName.
            Dim ctor_Table As System.Reflection.ConstructorInfo = GetType(System.Data.Linq.Mapping.TableAttribute).GetConstructor(System.Type.EmptyTypes)
            Dim propName As System.Reflection.PropertyInfo = GetType(System.Data.Linq.Mapping.TableAttribute).GetProperty("Name")
            Dim cab_Name As New CustomAttributeBuilder(
                ctor_Table,
                New Object() {},
                New System.Reflection.PropertyInfo() {propName},
                New Object() {tableAttrib})
            tb.SetCustomAttribute(cab_Name)

            Dim column_propertyName As String = Nothing
            Dim column_columnType As Type = Nothing
            Dim column_AllowNull As Boolean
            Dim newObjectOfBaseClassType As Object = Activator.CreateInstance(baseClassType)

            If excludePropertyNames.Count > 0 Then
                ' Remove Excluded Columns.
                For Each excludePropertyName In excludePropertyNames
                    Dim colIx As Integer = dt.Columns.IndexOf(excludePropertyName)
                    ' Names not found in the table give -1 and are ignored.
                    If colIx > -1 Then
                        dt.Columns.RemoveAt(colIx)
                    End If
                Next
            End If

            For Each dataCol As DataColumn In dt.Columns
                ' For each column create the property in the class we just defined.
                With dataCol

                    column_propertyName = .ColumnName
                    column_columnType = .DataType

                    ' PkId is forced non-nullable whatever the schema says, so its property stays
                    ' a plain value type and CanBeNull is False.
                    If column_propertyName = "PkId" Then
                        column_AllowNull = False
                    Else
                        column_AllowNull = .AllowDBNull
                    End If

                    ' Columns the base class already exposes get no field, property or Column
                    ' attribute here.
                    Dim pi As PropertyInfo = newObjectOfBaseClassType.GetType.GetProperty(column_propertyName)
                    If pi Is Nothing Then
                        ' Create the class fields and property helper methods

                        If column_AllowNull Then
                            ' For nullable columns, value types are wrapped, e.g. Int32 becomes
                            ' Nullable(Of Int32); String and Byte() are reference types and
                            ' already hold Nothing, and the IsValueType test leaves any other
                            ' reference type as it is.
                            Select Case column_columnType.ToString
                                Case "System.String", "System.Byte[]"
                                Case Else
                                    If column_columnType.IsValueType Then column_columnType = GetType(Nullable(Of )).MakeGenericType(column_columnType)
                            End Select
                        End If

                        Dim myField As FieldBuilder = tb.DefineField("_" & column_propertyName, column_columnType, FieldAttributes.Private)
                        Dim myCustomProperty As PropertyBuilder = tb.DefineProperty(column_propertyName, PropertyAttributes.None, column_columnType, New Type() {column_columnType})
                        Dim custNamePropertyGetSetAttributes As MethodAttributes = MethodAttributes.FamANDAssem Or MethodAttributes.Family Or MethodAttributes.HideBySig
                        Dim myCustomPropertyGetAccessor As MethodBuilder = tb.DefineMethod("get_value", custNamePropertyGetSetAttributes, column_columnType, Nothing)
                        Dim custNamePropertyGetIL As ILGenerator = myCustomPropertyGetAccessor.GetILGenerator()
                        custNamePropertyGetIL.Emit(OpCodes.Ldarg_0)
                        custNamePropertyGetIL.Emit(OpCodes.Ldfld, myField)
                        custNamePropertyGetIL.Emit(OpCodes.Ret)
                        Dim myCustomPropertySetAccessor As MethodBuilder = tb.DefineMethod("set_value", custNamePropertyGetSetAttributes, Nothing, New Type() {column_columnType})
                        Dim custNamePropertySetIL As ILGenerator = myCustomPropertySetAccessor.GetILGenerator()
                        custNamePropertySetIL.Emit(OpCodes.Ldarg_0)
                        custNamePropertySetIL.Emit(OpCodes.Ldarg_1)
                        custNamePropertySetIL.Emit(OpCodes.Stfld, myField)
                        custNamePropertySetIL.Emit(OpCodes.Ret)
                        myCustomProperty.SetGetMethod(myCustomPropertyGetAccessor)
                        myCustomProperty.SetSetMethod(myCustomPropertySetAccessor)

                        ' Storage names the private backing field "_" plus the column name, so
                        ' LINQ to SQL can read and write the field directly.
                        Dim myColumnAttrib As New System.Data.Linq.Mapping.ColumnAttribute()
                        myColumnAttrib.Name = column_propertyName
                        myColumnAttrib.Storage = "_" & column_propertyName
                        myColumnAttrib.CanBeNull = column_AllowNull
                        ' An attribute instance cannot be attached to a PropertyBuilder, so it is
                        ' converted to a CustomAttributeBuilder first.
                        Dim col_cab_Name As CustomAttributeBuilder = CloneColumn(myColumnAttrib)
                        myCustomProperty.SetCustomAttribute(col_cab_Name)
                        isAllFields = False
                    End If

                End With
            Next
            ' As in the dictionary overload, the base type is returned when every column was
            ' already present or excluded.
            If isAllFields Then Return baseClassType Else Return tb.CreateType()
        End Function

        ''' <summary>
        ''' Copies every readable and writable property of attr, defaults included, as
        ''' named-property assignments on a ColumnAttribute built through its parameterless
        ''' constructor; each property is looked up on ColumnAttribute by name.
        ''' </summary>
        Private Shared Function CloneColumn(ByVal attr As Object) As CustomAttributeBuilder
            Dim attrType As Type = attr.GetType
            Dim baseType As Type = GetType(System.Data.Linq.Mapping.ColumnAttribute)
            Dim pis As New Generic.List(Of System.Reflection.PropertyInfo)
            Dim values As New Generic.List(Of Object)
            For Each pi As PropertyInfo In attrType.GetProperties
                If pi.CanRead AndAlso pi.CanWrite Then
                    pis.Add(baseType.GetProperty(pi.Name))
                    values.Add(pi.GetValue(attr, Nothing))
                End If
            Next
            Return New CustomAttributeBuilder(baseType.GetConstructor(Type.EmptyTypes), New Object() {}, pis.ToArray, values.ToArray)
        End Function

        ''' <summary>
        ''' Uses NotDynamic as the base class for the dictionary-driven type.
        ''' </summary>
        Public Shared Function GetDynamicType(ByVal newtypeName As String, ByVal dict As Dictionary(Of String, Object)) As Type
            Return CreateMyNewType(newtypeName, dict, GetType(NotDynamic))
        End Function

        ''' <summary>
        ''' Uses NotDynamic as the base; the emitted type's name comes from fullTableName.
        ''' </summary>
        Public Shared Function GetDynamicType(ByVal newtypeName As String, ByVal dt As DataTable, ByVal fullTableName As String, ByVal excludePropertyNames As Generic.List(Of String)) As Type
            Return CreateMyNewType(dt, GetType(NotDynamic), fullTableName, excludePropertyNames)
        End Function

        ''' <summary>
        ''' Reads the column layout through the connection, then builds the type on NotDynamic.
        ''' </summary>
        Public Shared Function GetDynamicType(ByVal newtypeName As String, ByVal connectionString As String, ByVal fullTableName As String, ByVal excludePropertyNames As Generic.List(Of String)) As Type
            Return CreateMyNewType(connectionString, fullTableName, GetType(NotDynamic), excludePropertyNames)
        End Function

    End Class

End Namespace
