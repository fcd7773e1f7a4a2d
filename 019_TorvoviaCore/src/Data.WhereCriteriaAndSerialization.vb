Imports System.Collections.Generic
Imports System.ComponentModel.DataAnnotations.Schema
Imports System.Runtime.Serialization.Formatters
Imports System.Text
Imports Dapper.Contrib.Extensions
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Torvovia.Interfaces
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq.Expressions
Imports System.Security.Cryptography
Imports System.IO

Partial Public NotInheritable Class Data

  ''' <summary>
  ''' Apply any filter parameters using the correct Enterprise Library type methods.
  ''' </summary>
  ''' <param name="db">Enterprise Library Database object</param>
  ''' <param name="dbTrans">DB Transaction - can be nothing if no transaction is neccessary</param>
  ''' <param name="cmd">DB Command object to append the parameters to</param>
  ''' <param name="filterParameters">List of filter parameter objects</param>
  ''' <param name="useNumberedParameters">Are the parameters numbered (same context as OLEDB)? If not then named parameters will be used.</param>
  ''' <remarks>Enterprise Library inexplicably performs cleansing of object values when creating spl paramter through its generic API, therefore this method exists to populate parameters using the appropriate
  ''' strongly typed method on the sql command object.</remarks>
  Public Shared Sub AppendFilterParameters(ByVal db As Database, ByVal dbTrans As System.Data.Common.DbTransaction, ByVal cmd As System.Data.Common.DbCommand, ByVal filterParameters As List(Of IFilterParameter), ByVal useNumberedParameters As Boolean)

    Dim PName As String = String.Empty

    ' This is set even when dbTrans is Nothing, which replaces any transaction the command
    ' already had.
    cmd.Transaction = dbTrans

    If Not filterParameters Is Nothing Then

      For Each objParam As IFilterParameter In filterParameters

        ' A parameter is created only where the WHERE builder emits one. IS NULL filters become
        ' IS NULL or IS NOT NULL, and the server-date value becomes GETDATE(), so neither gets a
        ' parameter.
        If objParam.IsNull.HasValue Then
          'skip, nothing to add                                    
        ElseIf objParam.DbType = System.Data.DbType.DateTime AndAlso Not objParam.FieldValue Is Nothing AndAlso objParam.FieldValue.Equals(Constants.ServerGetDateValue) Then
          'skip, no data useful here
        Else

          ' The WhereCondition text goes into the WHERE clause as it stands, so any parameters
          ' it refers to must be added by the caller.
          If objParam.WhereCondition.Length > 0 Then
            'skip, parameters will be created as part of the user where clause
          ElseIf TypeOf (objParam.FieldValue) Is IList AndAlso objParam.DbType <> DbType.Binary Then

            Dim alFields As IList = objParam.FieldValue

            For i As Integer = 0 To (alFields.Count - 1)

              ' This throws only when the list has at least one item. An empty list adds nothing
              ' here, and the WHERE builder leaves it out too.
              If useNumberedParameters Then Throw New ArgumentException("IN type operators can not be used with Numbered Parameters")

              ' This must produce the same names as the IN list in CreateWhereFromArrayList. If
              ' GetSafeParameterName returns "Status" and the list has 3 items, the names are
              ' Status0, Status1 and Status2.
              PName = FilterParameter.GetSafeParameterName(objParam.ParameterName) & i.ToString
              objParam.CreateParameter(db, cmd, PName, alFields.Item(i))              'the filter parameter leaves the last parameter as the object

            Next

          Else
            ' For numbered parameters, the WHERE clause is written as @p1, @p2 and so on in list
            ' order. This method must therefore be given the same list in the same order.
            If useNumberedParameters Then
              If Not objParam.IsCustom Then objParam.CreateNumberedParameter(db, cmd)
            Else
              objParam.CreateParameter(db, cmd)
            End If
          End If

        End If

      Next

    End If

  End Sub


  ''' <summary>
  ''' Create a where clause based on column name value pairs
  ''' </summary>
  ''' <param name="filterArgs">List of filter parameters in the required where</param>
  ''' <returns>Where filter string (with "Where" prefixed) where the constraint is a list of filter parameters separted by the given logical operator</returns>
  ''' <summary>
  ''' A value as T-SQL literal text, for SQL that is built as text (Pack.BulkUpdate): text quoted
  ''' with its quotes doubled, dates in ISO form, booleans as 1/0, enums and numbers invariant.
  ''' </summary>
  Public Shared Function GetWhereCriteriaSQLValueString(ByVal value As Object) As String
    If TypeOf value Is String OrElse TypeOf value Is Char OrElse TypeOf value Is Guid Then Return "N'" & value.ToString.Replace("'", "''") & "'"
    If TypeOf value Is Date Then Return "'" & CDate(value).ToString("yyyy-MM-ddTHH:mm:ss.fff", Globalization.CultureInfo.InvariantCulture) & "'"
    If TypeOf value Is Boolean Then Return If(CBool(value), "1", "0")
    If TypeOf value Is [Enum] Then Return Convert.ToInt64(value).ToString(Globalization.CultureInfo.InvariantCulture)
    Return Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
  End Function

  Public Shared Function CreateWhereFromArrayList(ByVal filterArgs As IFilterArguments) As String

    If filterArgs Is Nothing Then
      Return ""
    Else
      ' A missing argument object gives an empty string, and the conditions are always joined
      ' with AND.
      Return CreateWhereFromArrayList(filterArgs.FilterParameters, "AND")
    End If

  End Function


  ''' <summary>
  ''' Create a where clause based on column name value pairs
  ''' </summary>
  ''' <param name="arlWhere">List of filter parameters in the required where</param>
  ''' <returns>Where filter string (with "Where" prefixed) where the constraint is a list of filter parameters separted by AND</returns>
  ''' <remarks>THIS FUNCTION SUPPORTS THE USE OF SQL INJECTION PROTECTION CODING</remarks>
  Public Shared Function CreateWhereFromArrayList(ByVal arlWhere As List(Of IFilterParameter)) As String

    Return CreateWhereFromArrayList(arlWhere, "AND")

  End Function


  ''' <summary>
  ''' Create a where clause based on column name value pairs
  ''' </summary>
  ''' <param name="arlWhere">List of filter parameters in the required where</param>
  ''' <param name="logicalOperator">Logical operator to link each Name Value pair</param>
  ''' <returns>Where filter string (with "Where" prefixed) where the constraint is a list of filter parameters separted by the given logical operator</returns>
  ''' <remarks>THIS FUNCTION SUPPORTS THE USE OF SQL INJECTION PROTECTION CODING</remarks>
  Public Shared Function CreateWhereFromArrayList(ByVal arlWhere As List(Of IFilterParameter), ByVal logicalOperator As String) As String

    Return CreateWhereFromArrayList(arlWhere, logicalOperator, False)

  End Function


  ''' <summary>
  ''' Create a where clause based on column name value pairs
  ''' </summary>
  ''' <param name="arlWhere">List of filter parameters in the required where</param>
  ''' <param name="logicalOperator">Logical operator to link each Name Value pair</param>
  ''' <param name="useNumberedParameters">Are numberd parameters used? If this is the case then the db context for the calling code must be managed in the same way as Ole Db (DBTransactionContext, or Transaction)</param>
  ''' <returns>Where filter string (with "Where" prefixed) where the constraint is a list of filter parameters separted by the given logical operator</returns>
  ''' <remarks>THIS FUNCTION SUPPORTS THE USE OF SQL INJECTION PROTECTION CODING</remarks>
  Public Shared Function CreateWhereFromArrayList(ByVal arlWhere As List(Of IFilterParameter), ByVal logicalOperator As String, ByVal useNumberedParameters As Boolean) As String

    Dim sbWhere As New StringBuilder
    Dim s As String
    Dim iNumber As Integer = 0


    ' A null or empty list gives an empty string with no "WHERE", so the caller can append the
    ' result without checking it.
    If arlWhere Is Nothing OrElse arlWhere.Count = 0 Then
      Return String.Empty
    End If

    For Each objParam As IFilterParameter In arlWhere

      s = ""

      ' IsNull overrides FieldValue and the operator, and no parameter is used.
      If objParam.IsNull.HasValue Then

        If objParam.IsNull.Value Then
          s = Util.BracketSafeFieldName(objParam.FieldName) & " IS NULL"
        Else
          s = Util.BracketSafeFieldName(objParam.FieldName) & " IS NOT NULL"
        End If

      Else

        If objParam.WhereCondition.Length > 0 Then
          'process where condition as part of the initial arithmatic operator
          If sbWhere.Length > 0 Then sbWhere.AppendFormat(" {0} ", logicalOperator)
          ' This text is added as given. It is not wrapped in parentheses and gets no TableName
          ' prefix, so any OR inside it combines with the conditions around it by SQL
          ' precedence.
          sbWhere.AppendFormat(" {0} ", objParam.WhereCondition)
          Continue For
        ElseIf TypeOf (objParam.FieldValue) Is IList AndAlso objParam.DbType <> DbType.Binary Then    'hanle special case of SQL server image (array of byte)

          'process list as the final paramter
          Dim alFields As IList = objParam.FieldValue

          ' An empty list is left out completely, because "IN ()" is not valid SQL. If every
          ' filter is skipped, the result is an empty string.
          If alFields Is Nothing OrElse alFields.Count = 0 Then
            Continue For   'skip empty checked items in a check list
          Else

            ' Only "<>" produces NOT IN. Any other operator, including "=", ">" or "LIKE",
            ' produces IN.
            Select Case objParam.ArithmeticOperator

              Case "<>"
                s = Util.BracketSafeFieldName(objParam.FieldName) & " NOT IN ("

              Case Else
                s = Util.BracketSafeFieldName(objParam.FieldName) & " IN ("

            End Select


            For i As Integer = 0 To (alFields.Count - 1)

              ' The IN names depend on the list index. Numbered parameters have no way to
              ' express that, so this combination is rejected.
              If useNumberedParameters Then Throw New ArgumentException("IN type operators can not be used with Numbered Parameters")

              'singular parameter names need to be derived from the original string - do not use the Item index as this is jsut the list index not the parameter name index
              s = s & " @" & FilterParameter.GetSafeParameterName(objParam.ParameterName) & i.ToString & ","

            Next


            alFields = Nothing
            ' This removes the trailing comma. For example, "[Status] IN ( @Status0, @Status1,"
            ' becomes "[Status] IN ( @Status0, @Status1)".
            s = s.Substring(0, s.Length - 1) & ")"

          End If


        Else

          ' Custom filters add no condition here.
          If objParam.IsCustom Then
            Continue For
          ElseIf objParam.DbType = System.Data.DbType.DateTime AndAlso Not objParam.FieldValue Is Nothing AndAlso objParam.FieldValue.Equals(Constants.ServerGetDateValue) Then
            ' The server's clock is used, and no parameter is bound. AppendFilterParameters
            ' skips the same value so the two stay in line.
            s = Util.BracketSafeFieldName(objParam.FieldName) & " " & objParam.ArithmeticOperator & " GETDATE() "
          Else
            If useNumberedParameters Then
              ' The count starts at @p1 and goes up only for conditions that actually bind a
              ' parameter. Skipped filters and NULL or GETDATE() conditions do not use a number.
              iNumber += 1
              s = Util.BracketSafeFieldName(objParam.FieldName) & " " & objParam.ArithmeticOperator & " @p" & iNumber.ToString
            Else
              s = Util.BracketSafeFieldName(objParam.FieldName) & " " & objParam.ArithmeticOperator & " @" & FilterParameter.GetSafeParameterName(objParam.ParameterName)
            End If
          End If

        End If

      End If

      If Len(s) > 0 Then


        ' TableName is added in front of the field exactly as given, with no bracketing. For
        ' example, "T" and "[Id] = @Id" become "T.[Id] = @Id".
        If Len(objParam.TableName) > 0 Then
          s = objParam.TableName & "." & s
        End If

        ' The operator goes only between conditions, never before the first one.
        If sbWhere.Length > 0 Then
          sbWhere.Append(" " & logicalOperator & " ")
        End If
        sbWhere.Append("(" & s & ")")

      End If

    Next

    If sbWhere.Length > 0 Then
      ' The leading space lets this be appended directly after a FROM clause. For example: "
      ' WHERE (a = @a) AND (b = @b)".
      sbWhere.Insert(0, " WHERE ")
    End If

    Return sbWhere.ToString


  End Function


  Public Shared Sub DataTableAddUniqueConstraint(ByVal datTable As System.Data.DataTable, ByVal uniqueFieldName As String)

    ' indicates unique fields in the data table (i.e. Type columns that distinguish between disrinct objects in the data tablw
    Dim constraint As New UniqueConstraint(uniqueFieldName & "Constraint", New DataColumn() {datTable.Columns(uniqueFieldName)})
    datTable.Constraints.Add(constraint)

  End Sub


  Public Shared ReadOnly Property TargetNamespace() As String
    Get
      Return "http://www.w3.org/2001/XMLSchema"
    End Get
  End Property

  Public Shared Function GetNamespaces() As System.Xml.Serialization.XmlSerializerNamespaces

    Dim xmlNS As System.Xml.Serialization.XmlSerializerNamespaces = New System.Xml.Serialization.XmlSerializerNamespaces

    xmlNS.Add("xs", "http://www.w3.org/2001/XMLSchema")
    xmlNS.Add("xsi", "http://www.w3.org/2001/XMLSchema-instance")

    Return xmlNS

  End Function

  ' Summary:
  ' Serializes the given object to XML, includeing namespace references.
  '
  ' Parameters:
  '   Obj:
  '     The object to be serialized.
  '
  '   objectType:
  '     The type of object begin serialized.
  '
  Public Shared Function SerializeObjectToXml(ByVal Obj As Object, ByVal ObjType As System.Type) As String


    ' The serializer uses TargetNamespace as its default namespace. The xs and xsi prefixes come
    ' from GetNamespaces.
    Dim xmlTextSerializer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(ObjType, TargetNamespace)

    Dim strmWriter As New System.IO.MemoryStream
    Dim xmlWriter As New Global.System.Xml.XmlTextWriter(strmWriter, System.Text.Encoding.UTF8)
    xmlWriter.Namespaces = True

    xmlTextSerializer.Serialize(xmlWriter, Obj, GetNamespaces)
    xmlWriter.Close()
    strmWriter.Close()

    ' GetBuffer returns the stream's whole internal buffer, which can include unused zero bytes
    ' after the XML. The UTF-8 encoder may also have written a byte-order mark before it.
    Dim strResult As String = System.Text.Encoding.UTF8.GetString(strmWriter.GetBuffer)
    ' Characters 60 and 62 are "<" and ">". Cutting from the first "<" to the last ">" removes
    ' the byte-order mark and the trailing padding.
    strResult = strResult.Substring(strResult.IndexOf(Convert.ToChar(60)))
    strResult = strResult.Substring(0, (strResult.LastIndexOf(Convert.ToChar(62)) + 1))

    Return strResult

  End Function


  ''' <summary>
  ''' Deserialize an xml string to an ojbect
  ''' </summary>
  ''' <param name="Xml">Xml string to deserialize - this procedure will convert it to a string before attempting the deserialisation</param>
  ''' <param name="ObjType">Type of object being deserialized</param>
  ''' <returns>Deserialized object</returns>
  Public Shared Function DeserializeObjectFromXml(ByVal Xml As String, ByVal ObjType As System.Type) As Object

    Dim objTextSerializer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(ObjType)

    Dim stringReader As New System.IO.StringReader(Xml)

    Dim xmlReader As New System.Xml.XmlTextReader(stringReader)
    ' With no resolver, the reader does not fetch external DTDs or entities that the XML refers
    ' to.
    xmlReader.XmlResolver = Nothing

    Dim objResult As Object = objTextSerializer.Deserialize(xmlReader)

    xmlReader.Close()
    stringReader.Close()

    Return objResult

  End Function


  ''' <summary>
  ''' These overloads let a zero value be stored as a database NULL. Any non-zero value is
  ''' returned as it is.
  ''' </summary>
  Public Shared Function ZeroToNull(ByVal value As Integer) As Integer?

    If value = 0 Then
      Return Nothing
    Else
      Return value
    End If

  End Function

  Public Shared Function ZeroToNull(ByVal value As Long) As Long?

    If value = 0L Then
      Return Nothing
    Else
      Return value
    End If

  End Function

  Public Shared Function ZeroToNull(ByVal value As Decimal) As Decimal?

    If value = 0D Then
      Return Nothing
    Else
      Return value
    End If

  End Function

  Public Shared Function ZeroToNull(ByVal value As Double) As Double?

    ' Negative zero also equals 0.0, so it returns Nothing. NaN never equals zero, so it is
    ' returned as it is.
    If value = 0.0R Then
      Return Nothing
    Else
      Return value
    End If

  End Function

  Public Shared Function ZeroToNull(ByVal value As Single) As Single?

    If value = 0.0F Then
      Return Nothing
    Else
      Return value
    End If

  End Function

#Region "SQL Server Client code"

  Partial Public Class SQLServerClient

#Region "Constants"


#End Region

#Region "Table management"

    Private Const SQL_TableExists As String = "SELECT OBJECT_ID(@TableName) AS objectId"

#End Region

#Region "Type deteciton from table definiton"

    ''' <summary>
    ''' The type name must match a case exactly. For example, "varbinary(max)" matches only in
    ''' that exact form. Any name not listed, such as one with a length or extra spaces, falls
    ''' through to AnsiString.
    ''' </summary>
    Public Shared Function SqlServerDataTypeToDbType(ByVal value As String) As DbType
      Select Case value
        Case "bigint"
          Return DbType.Int64
        Case "binary"
          Return DbType.Binary
        Case "bit"
          Return DbType.Boolean
        Case "char"
          Return DbType.AnsiStringFixedLength
        Case "date"
          Return DbType.Date
        Case "datetime"
          Return DbType.DateTime
        Case "datetime2"
          Return DbType.DateTime2
        Case "datetimeoffset"
          Return DbType.DateTimeOffset
        Case "decimal"
          Return DbType.Decimal
        Case "varbinary(max)"
          Return DbType.Binary
        Case "float"
          Return DbType.Double
        Case "image"
          Return DbType.Binary
        Case "int"
          Return DbType.Int32
        Case "money"
          Return DbType.Decimal
        Case "nchar"
          Return DbType.StringFixedLength
        Case "ntext"
          Return DbType.String
        Case "numeric"
          Return DbType.Decimal
        Case "nvarchar"
          Return DbType.String
        Case "real"
          Return DbType.Single
        Case "rowversion"
          Return DbType.Binary
        Case "smalldatetime"
          Return DbType.DateTime
        Case "smallint"
          Return DbType.Int16
        Case "smallmoney"
          Return DbType.Decimal
        Case "sql_variant"
          Return DbType.Object
        Case "text"
          Return DbType.String
        Case "time"
          Return DbType.Time
        Case "timestamp"
          Return DbType.Binary
        Case "tinyint"
          Return DbType.Byte
        Case "uniqueidentifier"
          Return DbType.Guid
        Case "varbinary"
          Return DbType.Binary
        Case "varchar"
          Return DbType.AnsiString
        Case "xml"
          Return DbType.Xml
        Case Else
          Return DbType.AnsiString
      End Select
    End Function

    ''' <summary>
    ''' Provides the .NET type that matches a SQL Server type.
    ''' </summary>
    ''' <param name="sqlType">SQL Server data type enumeration.</param>
    ''' <param name="isNullable">True if the SQL Server column allows nulls.</param>
    ''' <returns>Returns the corresponding .NET type as a <see cref="Type"/>.</returns>
    Public Shared Function GetClrType(ByVal sqlType As SqlDbType, ByVal isNullable As Boolean) As Type

      Select Case sqlType

        Case SqlDbType.BigInt
          Return If(isNullable, GetType(Long?), GetType(Long))

        ' Byte arrays and strings are reference types, so isNullable does not change the result
        ' for these cases.
        Case SqlDbType.Binary, SqlDbType.Image, SqlDbType.Timestamp, _
             SqlDbType.VarBinary
          Return GetType(Byte())

        Case SqlDbType.Bit
          Return If(isNullable, GetType(Boolean?), GetType(Boolean))

        Case SqlDbType.Char, SqlDbType.NChar, SqlDbType.NText, _
             SqlDbType.NVarChar, SqlDbType.Text, SqlDbType.VarChar, _
             SqlDbType.Xml
          Return GetType(String)

        Case SqlDbType.DateTime, SqlDbType.SmallDateTime, SqlDbType.Date, _
             SqlDbType.DateTime2
          Return If(isNullable, GetType(DateTime?), GetType(DateTime))

        Case SqlDbType.Time
          Return If(isNullable, GetType(TimeSpan?), GetType(TimeSpan))

        Case SqlDbType.Decimal, SqlDbType.Money, SqlDbType.SmallMoney
          Return If(isNullable, GetType(Decimal?), GetType(Decimal))

        Case SqlDbType.Float
          Return If(isNullable, GetType(Double?), GetType(Double))

        Case SqlDbType.Int
          Return If(isNullable, GetType(Integer?), GetType(Integer))

        Case SqlDbType.Real
          Return If(isNullable, GetType(Single?), GetType(Single))

        Case SqlDbType.UniqueIdentifier
          Return If(isNullable, GetType(Guid?), GetType(Guid))

        Case SqlDbType.SmallInt
          Return If(isNullable, GetType(Int16?), GetType(Int16))

        Case SqlDbType.TinyInt
          Return If(isNullable, GetType(Byte?), GetType(Byte))

        Case SqlDbType.Variant, SqlDbType.Udt
          Return GetType(Object)

        Case SqlDbType.Structured
          Return GetType(DataTable)

        Case SqlDbType.DateTimeOffset
          Return If(isNullable, GetType(DateTimeOffset?), _
                    GetType(DateTimeOffset))

        Case Else
          ' Any SqlDbType not listed above throws instead of guessing a type.
          Throw New System.ArgumentOutOfRangeException("sqlType")
      End Select
    End Function

#End Region

  End Class

#End Region

End Class
