Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports System.ComponentModel.DataAnnotations
Imports DevExpress.Data.Filtering
Imports Torvovia.Interfaces

Public NotInheritable Class Util

#Region " Exclude Files from searches "

	Private Shared ExcludeAssembliesFromFindType() As String = New String() _
	 {"System,", "System.", "mscorlib,", "DevExpress.", "Microsoft."}

#End Region


#Region " *** Images *** "

	Public Shared Function GetDefaultNoImage() As Byte()
		Return ImageToByteArray(My.Resources.DefaultNoImage)
	End Function

	''' <summary>
	''' Converts the Image object to a byte array.
	''' </summary>
	''' <param name="img">The Image to convert</param>
	''' <returns>The Image object as a byte array</returns>
	Public Shared Function ImageToByteArray(ByVal img As Image) As Byte()
		Return ImageToByteArray(img, ImageFormat.Png)
	End Function

	''' <summary>
	''' Converts the Image object to a byte array using the passed format.
	''' </summary>
	''' <param name="img">The Image to convert</param>
	''' <param name="format">The format to convert the image to</param>
	''' <returns>The Image object as a byte array</returns>
	Public Shared Function ImageToByteArray(ByVal img As Image, ByVal format As ImageFormat) As Byte()
		Dim ret As Byte() = Nothing

		Using ms As New MemoryStream()
			img.Save(ms, format)
			ret = ms.ToArray
			ms.Close()
		End Using

		Return ret
	End Function

	Public Shared Function ImageToBase64String(img As Bitmap) As String
		Return Convert.ToBase64String(ImageToByteArray(img))
	End Function

	Public Shared Function ImageFromBase64String(base64String As String) As Image
		Dim newImage As Image
		Using ms As New IO.MemoryStream(Convert.FromBase64String(base64String))
			ms.Seek(0, SeekOrigin.Begin)
			Using img As Image = Image.FromStream(ms)
				newImage = New Bitmap(img)
			End Using
			ms.Close()
		End Using
		Return newImage
	End Function

#End Region

	Public Shared Function AlphaNumericToDouble(ByVal value As String) As Double
		Dim c As Integer 'character
		Dim sbNumeric As System.Text.StringBuilder
		Dim bNumeric As Boolean
		Dim bDecimalSeperatorInserted As Boolean

		If Len(value) = 0 Then
			Return 0
		End If

		sbNumeric = New System.Text.StringBuilder
		If Not IsNumeric(value) Then
			For pos As Integer = 1 To Len(value)
				c = Asc(Mid(value, pos, 1))
				Select Case c
					Case 48 To 57 '0-9 numbers
						sbNumeric.Append(Chr(c))
						bNumeric = True
					Case Else
						If bNumeric = True And bDecimalSeperatorInserted = False Then
							sbNumeric.Append(".")
							bDecimalSeperatorInserted = True
						End If
						sbNumeric.Append(c)
				End Select
			Next
		Else
			For pos As Integer = 1 To Len(value)
				c = Asc(Mid(value, pos, 1))
				sbNumeric.Append(Chr(c))
			Next
		End If

		Return CDbl(sbNumeric.ToString)
	End Function

#Region " *** Months *** "

	''' <summary>
	''' If month is out of range then an empty string is returned
	''' </summary>
	Public Shared Function GetMonthName(month As Integer, abbreviated As Boolean) As String
		Dim monthName As String
		If month < 1 OrElse month > 12 Then
			monthName = ""   ' Error condition
		Else
			monthName = DateAndTime.MonthName(month, abbreviated)
		End If
		Return monthName
	End Function

	Public Shared Function GetMonthNameArray(abbreviated As Boolean) As String()
		Dim monthNames(11) As String

		For index As Integer = 1 To 12
			monthNames(index - 1) = DateAndTime.MonthName(index, abbreviated)
		Next
		Return monthNames
	End Function
	
	Public Shared Function GetMonthBindingList(abbreviateMonthName As Boolean) As Dictionary(Of Integer, String)
		Dim lst As New Dictionary(Of Integer, String)
		For index As Integer = 1 To 12
			lst.Add(index, DateAndTime.MonthName(index, abbreviateMonthName))
		Next
		Return lst
	End Function

#End Region

	Public Shared Sub CopyWriteablePropertyValues(srcInstance As Object, destInstance As Object)
		Dim dpiDest() As Reflection.PropertyInfo = destInstance.GetType().GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
		Dim dpiSrc() As Reflection.PropertyInfo = srcInstance.GetType().GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
		For Each dpi As Reflection.PropertyInfo In dpiDest
			If dpi.CanWrite And dpi.CanRead Then
				Dim pi As Reflection.PropertyInfo = Array.Find(dpiSrc, Function(dpi_ As Reflection.PropertyInfo) String.Compare(dpi_.Name, dpi.Name, True) = 0)
				If pi Is Nothing Then
					Continue For
				End If
				Dim value As Object

				Select Case dpi.PropertyType.FullName
					Case "System.ArrayList"
					' do not copy ArrayLists as they are Object List not Key/Value lists

					Case "System.Byte[]"
						value = pi.GetValue(srcInstance, Nothing)
						dpi.SetValue(destInstance, value, Nothing)
					Case Else
						Try
							dpi.SetValue(destInstance, pi.GetValue(srcInstance, Nothing), Nothing)
						Catch ex As Exception
							Throw ex
						End Try
				End Select
			End If
		Next
	End Sub

	Public Shared Function ValidateBankAccount(accountNumber As String, ByRef errorMessage As String) As Boolean
		If Len(Trim(accountNumber)) = 0 Then
			errorMessage = "Account number is blank"
			Return False
		End If

		If Not IsNumeric(accountNumber.Replace("-", "")) Then
			errorMessage = "Account number contains invalid characters"
			Return False
		End If

		If accountNumber.Contains("-") Then
			' check format
			Dim formattedParts() As String = accountNumber.Split("-"c)
			If formattedParts.Length <> 4 Then
				errorMessage = "Account number format should have 4 parts i.e. xx-xxxx-xxxxxxxx-xxx"
				Return False
			End If
			If formattedParts(0).Length <> 2 Then
				errorMessage = "2 digit bank code is required in the first part"
				Return False
			End If
			If formattedParts(1).Length <> 4 Then
				errorMessage = "4 digit branch code is required for the 2nd part"
				Return False
			End If
			If formattedParts(2).Length < 7 OrElse formattedParts(2).Length > 8 Then
				errorMessage = "7-8 digits is required for the 3rd part"
				Return False
			End If
			If formattedParts(3).Length < 2 OrElse formattedParts(3).Length > 3 Then
				errorMessage = "a 2-3 digit suffix is required for the last (4th) part"
				Return False
			End If
		ElseIf IsNumeric(accountNumber) Then 'Contains only Numbers
			' Check length
			If Len(accountNumber) >= 16 AndAlso Len(accountNumber) <= 17 Then
				Return True
			End If
			errorMessage = "Numeric account numbers must be between 16 and 17 characters long, check account suffix length"
			Return False
		Else
			Return False
		End If

		Return True
	End Function

	Public Shared Function MergeDateTime(datePart As DateTime, timePart As DateTime) As DateTime
		Return datePart.Date.AddHours(timePart.Hour).AddMinutes(timePart.Minute).AddSeconds(timePart.Second)
	End Function

	Public Shared Function CalcDifferenceAsPercentage(value1 As Decimal, value2 As Decimal) As Decimal
		If value2 = 0 Then
			Return value1
		End If
		Return (value1 / value2 * 100) - 100
	End Function

	Public Shared Function CalcGstAmount(gstRateAsPercent As Decimal, value As Decimal, valueIncludesGst As Boolean) As Decimal
		If valueIncludesGst Then
			Return value - (value / (1 + gstRateAsPercent))
		End If
		Return value * gstRateAsPercent
	End Function

#Region " *** Insurance File and file name processing *** "

	''' <summary>
	''' Converts an encoded string created using PolicyDocument.ImageEncodedString into a
	''' stream object that can be used as input to a function that retrieves a file from
	''' a stream.
	''' </summary>
	''' <returns></returns>
	Public Shared Function ConvertStringToImageStream(imageEncodedString As String) As Stream

		If String.IsNullOrEmpty(imageEncodedString) Then
			Return Nothing
		End If

		Dim buffer As Byte() = Convert.FromBase64String(imageEncodedString)
		Return New MemoryStream(buffer) With {.Position = 0}
	End Function

	Public Shared Function ConvertToValidFileName(value As String) As String
		Return ConvertToValidFileName(value, " "c)
	End Function

	Public Shared Function ConvertToValidFileName(value As String, replacementChar As Char) As String
		If String.IsNullOrEmpty(value) Then
			Return ""
		End If
		For Each c As Char In IO.Path.GetInvalidFileNameChars()
			value = value.Replace(c, replacementChar)
		Next
		Return value
	End Function

#End Region


	Public Shared Function ExecuteSqlAsIntegerListToCsvString(ByVal sysArgs As Interfaces.ISystemArguments, ByVal transaction As Common.DbTransaction, ByVal szSql As String) As String
		Return ConvertIntegerArrayToCsvString(ExecuteSqlAsIntegerList(sysArgs, transaction, New SqlClient.SqlCommand(szSql)).ToArray)
	End Function

	Public Shared Function ExecuteSqlAsIntegerListToCsvString(ByVal sysArgs As Interfaces.ISystemArguments, ByVal transaction As Common.DbTransaction, ByVal command As Common.DbCommand) As String
		Return ConvertIntegerArrayToCsvString(ExecuteSqlAsIntegerList(sysArgs, transaction, command).ToArray)
	End Function

	Public Shared Function ExecuteSqlAsIntegerList(ByVal sysArgs As Interfaces.ISystemArguments, ByVal szSql As String) As List(Of Integer)
		Return ExecuteSqlAsIntegerList(sysArgs, Nothing, New SqlClient.SqlCommand(szSql))
	End Function

	Public Shared Function ExecuteSqlAsIntegerList(ByVal sysArgs As Interfaces.ISystemArguments, ByVal transaction As Common.DbTransaction, ByVal szSql As String) As List(Of Integer)
		Return ExecuteSqlAsIntegerList(sysArgs, transaction, New SqlClient.SqlCommand(szSql))
	End Function

	Public Shared Function ExecuteSqlAsIntegerList(ByVal sysArgs As Interfaces.ISystemArguments, ByVal transaction As Common.DbTransaction, ByVal command As Common.DbCommand) As List(Of Integer)
		Dim lst As New List(Of Integer)
		Dim dr As IDataReader = Nothing
		Try
			If transaction Is Nothing Then
				dr = sysArgs.Db.ExecuteReader(command)
			Else
				dr = sysArgs.Db.ExecuteReader(command, transaction)
			End If
			Do While dr.Read
				lst.Add(dr.GetInt32(0))
			Loop
			dr.Close()
		Catch ex As Exception

		Finally
			If dr IsNot Nothing Then
				If dr.IsClosed = False Then
					dr.Close()
				End If
				dr.Dispose()
				dr = Nothing
			End If
		End Try
		Return lst
	End Function

	Public Shared Function ValidateEmailAddress(ByVal emailAddress As String) As Boolean
		If String.IsNullOrEmpty(emailAddress) Then
			Return False
		End If
		Return System.Text.RegularExpressions.Regex.IsMatch(emailAddress, "^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,6}|[0-9]{1,3})(\]?)$")
	End Function

	<ObsoleteAttribute("Use method in Core.Data")>
	Public Shared Sub FillDataTable(sysArgs As Interfaces.ISystemArguments, transaction As Common.DbTransaction, table As DataTable, sqlQuery As String)
		Dim ds As New DataSet
		ds.Tables.Add(table)
		If transaction Is Nothing Then
			sysArgs.Db.LoadDataSet(CommandType.Text, sqlQuery, ds, New String() {table.TableName})
		Else
			sysArgs.Db.LoadDataSet(transaction, CommandType.Text, sqlQuery, ds, New String() {table.TableName})
		End If
	End Sub

	<ObsoleteAttribute("Use method in Core.Data")>
	Public Shared Sub FillDataTable(sysArgs As Interfaces.ISystemArguments, table As DataTable, sqlQuery As String)
		Data.FillDataTable(sysArgs, Nothing, table, sqlQuery)
	End Sub

	''' <summary>
	''' Calls LoadDataSet on the DB object
	''' </summary>
	Public Shared Sub FillDataSet(sysArgs As Interfaces.ISystemArguments, ds As DataSet, sqlQuery As String, tableNames() As String)
		sysArgs.Db.LoadDataSet(CommandType.Text, sqlQuery, ds, tableNames)
	End Sub

	Public Shared Function ExecuteDataTable(sysArgs As Interfaces.ISystemArguments, transaction As Common.DbTransaction, sqlQuery As String) As DataTable
		Dim ds As DataSet
		If transaction Is Nothing Then
			ds = sysArgs.Db.ExecuteDataSet(CommandType.Text, sqlQuery)
		Else
			ds = sysArgs.Db.ExecuteDataSet(transaction, CommandType.Text, sqlQuery)
		End If
		If ds Is Nothing OrElse ds.Tables.Count = 0 Then
			Return Nothing
		End If
		Return ds.Tables(0)
	End Function

	Public Shared Function ExecuteDataTable(sysArgs As Interfaces.ISystemArguments, transaction As Common.DbTransaction, command As SqlClient.SqlCommand) As DataTable
		Dim ds As DataSet
		If transaction Is Nothing Then
			ds = sysArgs.Db.ExecuteDataSet(command)
		Else
			ds = sysArgs.Db.ExecuteDataSet(command, transaction)
		End If
		If ds Is Nothing OrElse ds.Tables.Count = 0 Then
			Return Nothing
		End If
		Return ds.Tables(0)
	End Function

	Public Shared Function ExecuteNonQuery(sysArgs As Interfaces.ISystemArguments, transaction As Common.DbTransaction, sqlQuery As String) As Integer
		Dim rowsAffected As Integer = 0
		If transaction Is Nothing Then
			rowsAffected = sysArgs.Db.ExecuteNonQuery(CommandType.Text, sqlQuery)
		Else
			rowsAffected = sysArgs.Db.ExecuteNonQuery(transaction, CommandType.Text, sqlQuery)
		End If
		Return rowsAffected
	End Function

	Public Shared Function ExecuteNonQuery(sysArgs As Interfaces.ISystemArguments, transaction As Common.DbTransaction, command As Common.DbCommand) As Integer
		Dim rowsAffected As Integer
		If transaction Is Nothing Then
			rowsAffected = sysArgs.Db.ExecuteNonQuery(command)
		Else
			rowsAffected = sysArgs.Db.ExecuteNonQuery(command, transaction)
		End If
		Return rowsAffected
	End Function

	''' <summary>
	''' Returns 'ifNull' value if the scalar value is null/nothing otherwise it return the value.
	''' </summary>
	Public Shared Function ExecuteScalar(Of T)(sysArgs As Interfaces.ISystemArguments, transaction As Common.DbTransaction, sqlQuery As String, ifNull As T) As T
		If transaction Is Nothing Then
			Return Nz(Of T)(sysArgs.Db.ExecuteScalar(CommandType.Text, sqlQuery), ifNull)
		End If
		Return Nz(Of T)(sysArgs.Db.ExecuteScalar(transaction, CommandType.Text, sqlQuery), ifNull)
	End Function

	''' <summary>
	''' Returns 'ifNull' value if the scalar value is null/nothing otherwise it return the value.
	''' </summary>
	Public Shared Function ExecuteScalar(Of T)(sysArgs As Interfaces.ISystemArguments, transaction As Common.DbTransaction, command As SqlClient.SqlCommand, ifNull As T) As T
		If transaction Is Nothing Then
			Return Nz(Of T)(sysArgs.Db.ExecuteScalar(command), ifNull)
		End If
		Return Nz(Of T)(sysArgs.Db.ExecuteScalar(command, transaction), ifNull)
	End Function

	Public Shared Function ConcatString(values() As String, seperator As String, excludeBlanks As Boolean) As String
		If values Is Nothing Then
			Return ""
		End If
		Dim sb As New StringBuilder
		Dim bFirst As Boolean = True
		For Each value As String In values
			If excludeBlanks AndAlso Len(value) <= 0 Then
				Continue For
			End If
			If Not bFirst Then
				sb.Append(seperator)
			End If
			bFirst = False
			sb.Append(value)
		Next
		Return sb.ToString
	End Function

	Public Shared Function FormatAddress(addressLines() As String, postCode As String) As String

		Return ConcatString(addressLines, vbCrLf, True) & " " & postCode

	End Function

	''' <summary>
	''' Returns 'ifNull' value if 'value' is null or is DbNull, otherwise returns the value
	''' of 'value' as type T.
	''' </summary>
	Public Shared Function Nz(Of T)(value As Object, ifNull As T) As T
		If value Is Nothing Then
			Return ifNull
		End If
		If IsDBNull(value) Then
			Return ifNull
		End If
		Try
			Return CType(value, T)
		Catch ex As Exception
			Return ifNull
		End Try
	End Function

	''' <summary>
	''' Returns the DescriptionAttribute 'Description' for the Enumeration
	''' </summary>
	Public Shared Function GetEnumDescription(ByVal en As [Enum]) As String
		Dim attributes As Reflection.MemberInfo() = en.GetType().GetMember(en.ToString())
		If attributes IsNot Nothing AndAlso attributes.Length > 0 Then
			Dim attribs() As Object = attributes(0).GetCustomAttributes(GetType(DescriptionAttribute), False)
			If Not attribs Is Nothing AndAlso attribs.Length > 0 Then
				Return CType(attribs(0), DescriptionAttribute).Description
			End If
		End If
		Return StrConv(Replace(en.ToString, "_", " "), VbStrConv.ProperCase)
	End Function

	Public Shared Function EnumToDataTable(ByVal EnumObject As Type) As DataTable
		Return EnumToDataTable(EnumObject, Nothing, Nothing)
	End Function

	Public Shared Function EnumToDataTable(ByVal EnumObject As Type, ByVal KeyField As String, ByVal ValueField As String) As DataTable
		Dim dt As DataTable = Nothing
		Dim dr As DataRow = Nothing

		If String.IsNullOrEmpty(KeyField) Then KeyField = "KEY"
		If String.IsNullOrEmpty(ValueField) Then ValueField = "VALUE"

		dt = New DataTable()
		Dim dcKey As New DataColumn(KeyField, GetType(Integer))
		dt.Columns.Add(dcKey)

		Dim dcValue As New DataColumn(ValueField, GetType(String))
		dt.Columns.Add(dcValue)

		For Each intKey As Object In [Enum].GetValues(EnumObject)
			dr = dt.NewRow
			dr(KeyField) = CInt(intKey)
			dr(ValueField) = StrConv(Replace(intKey.ToString, "_", " "), VbStrConv.ProperCase)
			dt.Rows.Add(dr)
		Next
		Return dt
	End Function

	''' <summary>
	''' The IEnumerable instance returnded is the first column in the datatable.   Pass the field as a sql field list
	''' or linq expression to GetDataRowField
	''' </summary>
	Public Shared Function ConvertDatatableFieldToArray(Of T)(ByVal dt As DataTable, ByVal fieldName As String) As List(Of T)
		Dim lst As New List(Of T)
		If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
			If String.IsNullOrEmpty(fieldName) Then
				fieldName = dt.Columns(0).ColumnName
			End If
			For Each dr As DataRow In dt.Rows
				lst.Add(dr.Field(Of T)(fieldName))
			Next
		End If
		Return lst
	End Function

	Public Shared Function ConvertDatatableToCsvString(ByVal dt As DataTable, ByVal fieldName As String) As String
		Return ConvertIntegerArrayToCsvString(ConvertDatatableFieldToArray(Of Integer)(dt, fieldName).ToArray)
	End Function

	Public Shared Function ConvertIntegerArrayToCsvString(values() As Integer) As String
		If values Is Nothing OrElse values.Length = 0 Then
			Return "0"
		End If
		Dim sb As New StringBuilder
		Dim iLen As Integer = values.Length - 1
		For iCount As Integer = 0 To iLen
			sb.Append(values(iCount))
			If iCount < iLen Then sb.Append(",")
		Next
		Return sb.ToString
	End Function

	Public Shared Sub FillTableFromObjectList(dt As DataTable, lstObjects As IList)
		If lstObjects Is Nothing Then
			Throw New ArgumentNullException("lstObjects")
		End If
		If dt Is Nothing Then
			Throw New ArgumentNullException("dt")
		End If
		If lstObjects.Count = 0 Then
			Return
		End If

		Dim dpi() As Reflection.PropertyInfo = lstObjects(0).GetType().GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)


		For Each o As Object In lstObjects
			Dim dr As DataRow = dt.NewRow
			For Each pi As Reflection.PropertyInfo In dpi
				If dt.Columns.Contains(pi.Name) Then
					dr(pi.Name) = pi.GetValue(o, Nothing)
				End If
			Next
			dt.Rows.Add(dr)
		Next
		dpi = Nothing
		lstObjects = Nothing
		dt.AcceptChanges()

	End Sub

	Public Shared Function GetIdByField(ByVal tbl As DataTable, ByVal szFieldName As String, ByVal szValue As String) As Object
		Dim dataType As String
		Dim values() As DataRow
		dataType = tbl.Columns(szFieldName).DataType.ToString
		If dataType = GetType(String).ToString OrElse dataType = GetType(Char).ToString Then
			values = tbl.Select(String.Format("{0} = '{1}'", szFieldName, Replace(szValue, "'", "''")))
		ElseIf dataType = GetType(DateTime).ToString OrElse dataType = GetType(DateTime).ToString Then
			values = tbl.Select(String.Format("{0} = '{1:yyyy-mm-dd}'", szFieldName, szValue))
		Else
			values = tbl.Select(String.Format("{0} = {1}", szFieldName, szValue))
		End If
		If values.GetUpperBound(0) > -1 Then
			Return CInt(values(0).Item(0))
		End If
		Return 0
	End Function

	Public Shared Function DataSetToXmlString(ds As DataSet) As String
		If ds Is Nothing Then
			Return ""
		End If
		Dim xmlString As String = ""
		Using ms As New MemoryStream()
			ds.WriteXml(ms, XmlWriteMode.WriteSchema)
			xmlString = StreamToString(ms)
			ms.Close()
		End Using
		Return xmlString
	End Function

	Public Shared Function DataSetFromXmlString(xmlString As String) As DataSet
		Dim ds As New DataSet
		If String.IsNullOrEmpty(xmlString) Then
			Return ds
		End If
		Using ms As Stream = StringToStream(xmlString)
			ds.ReadXml(ms)
			ms.Close()
		End Using
		Return ds
	End Function

	Public Shared Function DataTableToXmlString(ByVal dt As DataTable) As String
		' needed to fix DataTables without a tablename
		Dim xmlString As String = ""
		If dt.TableName = "" Then dt.TableName = "Table1"
		Using ms As New MemoryStream
			dt.WriteXml(ms, XmlWriteMode.WriteSchema)
			xmlString = StreamToString(ms)
			ms.Close()
		End Using
		Return xmlString
	End Function

	''' <summary>
	''' Returns a datatable from an xml string generated by the DataTableToXmlString function
	''' </summary>
	Public Shared Function DataTableFromXmlString(ByVal xmlString As String) As DataTable
		Dim dt As New DataTable
		If String.IsNullOrEmpty(xmlString) Then
			Return dt
		End If
		Using ms As Stream = StringToStream(xmlString)
			ms.Position = 0
			dt.ReadXml(ms)
			ms.Close()
		End Using
		Return dt
	End Function

	Public Shared Function StreamToString(s As Stream) As String
		' Basic checks
		If s Is Nothing Then
			Return ""
		End If
		If s.CanRead = False Then
			Return ""
		End If

		s.Position = 0

		Return (New StreamReader(s)).ReadToEnd()

	End Function

	Public Shared Function StringToStream(layoutString As String) As Stream
		If String.IsNullOrEmpty(layoutString) Then
			Return Nothing
		End If
		Dim sw As New StreamWriter(New MemoryStream())
		sw.Write(layoutString)
		sw.Flush()

		' Move to the begining of the stream
		sw.BaseStream.Seek(0, SeekOrigin.Begin)
		Return sw.BaseStream
	End Function

	''' <summary>
	''' Converts obj into a base64 string.  Objects that have large numbers of nulls generate
	''' smaller XML strings when Base64 encoded.
	''' </summary>
	Public Shared Function SerializeObjectToBase64String(ByVal obj As Object) As String
		If obj Is Nothing Then
			Return ""
		End If
		Dim xmlString As String = ""
		Dim formatter As New BinaryFormatter
		' ''write the Field object to memory
		Using ms As New MemoryStream
			formatter.Serialize(ms, obj)
			' ''Move streams position to the begining of the stream
			ms.Seek(0, SeekOrigin.Begin)
			xmlString = Convert.ToBase64String(ms.ToArray)
			ms.Close()
		End Using

		Return xmlString
	End Function

	''' <summary>
	''' Converts a string encode using SerializeObjectToBase64String into an object with it's public
	''' fields and properties restored to their prior values.
	''' </summary>
	Public Shared Function DeserializeObjectFromBase64String(ByVal base64String As String) As Object
		If base64String = "" Then
			Return Nothing
		End If
		Dim obj As Object = Nothing

		Dim formatter As New BinaryFormatter
		Using ms As New IO.MemoryStream(Convert.FromBase64String(base64String))
			ms.Position = 0
			obj = formatter.Deserialize(ms)
			ms.Close()
		End Using
		Return obj
	End Function

	''' <summary>
	''' Serializes an object into a SOAP Xml format
	''' </summary>
	Public Shared Function SerializeObjectToSOAP(ByVal obj As Object) As String
		If obj Is Nothing Then
			Return ""
		End If
		Dim xmlString As String = ""
		Dim formatter As New SoapFormatter
		Using ms As New IO.MemoryStream
			formatter.Serialize(ms, obj)
			' ''Move streams position to the begining of the stream
			ms.Position = 0
			xmlString = StreamToString(ms)
			ms.Close()
		End Using

		Return xmlString
	End Function

	''' <summary>
	''' Deserializes an XML file into the object T
	''' </summary>
	Public Shared Function DeserializeObjectFromSOAP(Of T)(ByVal soapXML As String) As T
		If soapXML = "" Then
			Return Nothing
		End If
		Dim obj As T
		obj = Nothing
		Dim formatter As New SoapFormatter
		Using ms As MemoryStream = StringToStream(soapXML)
			ms.Position = 0
			obj = formatter.Deserialize(ms)
			ms.Close()
		End Using
		Return obj
	End Function

	Public Shared Function SerializeObject(ByVal obj As Object) As String
		If obj Is Nothing Then
			Return ""
		End If
		Dim xml As New XmlSerializer(obj.GetType())
		Dim xmlString As String = ""
		' ''write the Field object to memory
		Using ms As New MemoryStream
			xml.Serialize(ms, obj)
			' ''Move streams position to the begining of the stream
			ms.Position = 0
			xmlString = StreamToString(ms)
			ms.Close()
		End Using
		Return xmlString
	End Function

	Public Shared Function DeSerializeObject(Of T)(ByVal exampleType As T, ByVal xml As String) As T
		Return DeSerializeObject(Of T)(xml)
	End Function

	Public Shared Function DeSerializeObject(Of T)(ByVal xml As String) As T
		If xml = "" Then
			Return Nothing
		End If
		Dim obj As T
		obj = Nothing
		Dim serial As New XmlSerializer(GetType(T))
		Using ms As IO.MemoryStream = StringToStream(xml)
			ms.Position = 0
			obj = serial.Deserialize(ms)
			ms.Close()
		End Using
		Return obj
	End Function

	Public Shared Function DeSerializeObject(ByVal xml As String) As Object
		If String.IsNullOrEmpty(xml) Then Return Nothing
		' find type name from root tag
		Dim pos As Integer = xml.IndexOf(">")
		pos = xml.IndexOf("<", pos)
		Dim len As Integer = xml.IndexOf("xmlns:", pos)
		pos += 1
		Dim typeName As String = Trim(xml.Substring(pos, len - pos))
		Dim t As Type = FindType(typeName)
		If t Is Nothing Then Return Nothing
		Return DeSerializeObject(t, xml)
	End Function
	''' <summary>
	''' Deserializes an XML to an instance of the object t
	''' e.g. Dim obj = CType(DeSerializeObject(GetType(MyObject), xmlString), MyObject)
	''' </summary>
	Public Shared Function DeSerializeObject(ByVal t As Type, ByVal xml As String) As Object
		If xml = "" Then
			Return Nothing
		End If
		Dim obj As Object = Nothing
		Dim serial As New XmlSerializer(t)
		Using ms As IO.MemoryStream = StringToStream(xml)
			ms.Position = 0
			obj = serial.Deserialize(ms)
			ms.Close()
		End Using
		Return obj
	End Function

	''' <summary>
	''' Search for the type in the calling assembly and all referenced assemblies
	''' The search is ordered, should be prefixed by the dll name i.e. namespace "
	''' </summary>
	Public Shared Function FindType(name As String) As Type
		Dim tp As Type
		tp = System.Reflection.Assembly.GetEntryAssembly.GetType(name, False, True)
		If tp IsNot Nothing Then
			Return tp
		End If

		tp = System.Reflection.Assembly.GetExecutingAssembly.GetType(name, False, True)
		If tp IsNot Nothing Then
			Return tp
		End If

		Dim assms() As Reflection.Assembly = AppDomain.CurrentDomain.GetAssemblies

		For Each asm In assms
			If ExcludeAssembliesFromFindType.Any(Function(s) asm.FullName.StartsWith(s)) Then
				Continue For
			End If
			tp = asm.GetType(name, False, True)
			If tp IsNot Nothing Then
				Return tp
			End If
			' Add the assm name in case it's not in the fully qualified name for some reason
			Dim assmName As String = asm.GetName.Name & "." & name
			tp = asm.GetType(assmName, False, True)
			If tp IsNot Nothing Then
				Return tp
			End If
		Next

		Return Nothing
	End Function

	Public Shared Function ColorIntToHtml(ByVal argbColor As Integer) As String
		If argbColor = 0 Then Return ColorTranslator.ToHtml(Color.White)
		Return ColorTranslator.ToHtml(Color.FromArgb(argbColor))
	End Function

	Public Shared Function GetFirstDayOfWeek() As DateTime
		Return GetFirstDayOfWeek(Now)
	End Function

	Public Shared Function GetFirstDayOfWeek(referenceDate As DateTime) As DateTime
		Dim ci As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
		Dim firstDayOfweek As DayOfWeek = ci.DateTimeFormat.FirstDayOfWeek
		Dim currentDayOfWeek As DayOfWeek = ci.Calendar.GetDayOfWeek(referenceDate)

		Dim daysToSubtract As Integer = currentDayOfWeek - firstDayOfweek
		If daysToSubtract < 0 Then
			daysToSubtract += 7
		End If
		Return referenceDate.AddDays(-daysToSubtract)
	End Function

	Public Shared Function GetLastDayOfWeek() As DateTime
		Return GetLastDayOfWeek(Now)
	End Function

	Public Shared Function GetLastDayOfWeek(referenceDate As DateTime) As DateTime
		Return GetFirstDayOfWeek(referenceDate).AddDays(6)
	End Function

	Public Shared Function GetFirstDayOfMonth() As DateTime
		Return GetFirstDayOfMonth(Now)
	End Function

	Public Shared Function GetFirstDayOfMonth(referenceDate As DateTime) As DateTime
		Return New DateTime(referenceDate.Year, referenceDate.Month, 1)
	End Function

	Public Shared Function GetLastDayOfMonth() As DateTime
		Return GetLastDayOfMonth(Now)
	End Function

	Public Shared Function GetLastDayOfMonth(referenceDate As DateTime) As DateTime
		Return New DateTime(referenceDate.Year, referenceDate.Month, DateTime.DaysInMonth(referenceDate.Year, referenceDate.Month))
	End Function

	''' <summary>
	''' Nullable Boolean have 3 states that can't be stored in bool field types like DataTable fields,
	''' this function convert the nullable value to a string
	''' </summary>
	Public Shared Function NullableBooleanToString(ByVal value As Boolean?) As String
		If value.HasValue = False Then
			Return "" ' Null
		End If
		Return value.Value.ToString
	End Function

	Public Shared Function NullableBooleanFromString(ByVal value As String) As Boolean?
		If value = "" Then
			Return Nothing ' Null
		End If
		Return CBool(value)
	End Function

	Public Shared Function ToSerializeableObject(ByVal value As Object) As Object
		If value Is Nothing Then
			Return value
		End If
		' Convert collections to a serializeable type
		If TypeOf value Is IList Then
			Return New SerializedListHolder(CType(value, IList))
		End If
		Return value
	End Function

	Public Shared Function FromSerializeableObject(ByVal value As Object) As Object
		If value Is Nothing Then
			Return value
		End If
		' Convert serializeable types back into their original form
		If TypeOf value Is SerializedListHolder Then
			Return CType(value, SerializedListHolder).ConvertToList
		End If
		Return value
	End Function

	''' <summary>
	''' Tidies up incomming datatables converting empy (or the empty value) date values to null 
	''' </summary>
	Public Shared Sub ReplaceEmptyDateValueWithNull(dt As DataTable)
		For Each col As DataColumn In dt.Columns
			If col.DataType = GetType(DateTime) Then
				For Each dr As DataRow In dt.Rows
					If Not IsDBNull(dr.Item(col.ColumnName)) AndAlso dr.Item(col.ColumnName) = Torvovia.Interfaces.Constants.EmptyDateValue Then
						dr.Item(col.ColumnName) = DBNull.Value
					End If
				Next
			End If
		Next
	End Sub

	''' <summary>
	''' Appends the string value with a comma seperator plus the passed value.   
	''' No seperator is added for the first value
	''' </summary>
	Public Shared Sub AppendStringValue(ByRef originalString As String, ByVal valueToAppend As String)
		AppendStringValue(originalString, valueToAppend, ",")
	End Sub

	''' <summary>
	''' Appends the string value with the seperator plus the passed value.   
	''' No seperator is added for the first value
	''' </summary>
	Public Shared Sub AppendStringValue(ByRef originalString As String, ByVal valueToAppend As String, ByVal seperator As String)
		If Len(originalString) > 0 Then
			originalString &= seperator
		End If
		originalString &= valueToAppend
	End Sub

	''' <summary>
	''' Inserts a spaces between lower and upper case characters and also betwee character zero-9 characters.
	'''  For example abc123.txt becomes abc 123.txt
	'''  SKU1 becomes SKU 1
	'''  AddressID becomes Address
	'''  ID is stripped from the end fo the name
	''' </summary>
	Public Shared Function ToWords(value As String) As String
		Dim [char] As String
		Dim chars As Integer
		Dim result As String = ""
		chars = Len(value)
		If chars = 0 Then
			Return ""
		End If
		Dim bLastUpperCase, bLastNumeric As Boolean
		For pos As Integer = 1 To chars
			[char] = Mid(value, pos, 1)
			Select Case Asc([char])
				Case 65 To 90   'A - Z
					If bLastUpperCase Then
						result &= [char]
					Else
						result &= " " & [char]
						bLastUpperCase = True
					End If
				Case 48 To 57    ' 0-9 numeric
					If bLastNumeric Then
						' If prevous character was numeric then append this character
						result &= [char]
					Else
						' Treat the start of a numeric section as if it is not numeric
						result &= " " & [char]
						bLastNumeric = True
					End If
				Case Else
					bLastUpperCase = False
					If bLastNumeric Then
						bLastNumeric = False
						result &= If(Char.IsLetter([char], 0), " ", "") & [char]
					Else
						result &= [char]
					End If
			End Select
		Next

		result = Trim(result)
		If UCase(result) = "ID" Then
			Return result
		End If
		If UCase(Right(result, 3)) = " ID" Then
			Return Trim(Left(result, Len(result) - 3))
		End If
		If UCase(Right(result, 5)) = " GUID" Then
			Return Trim(Left(result, Len(result) - 5))
		End If
		Return Trim(result)
	End Function

	''' <summary>
	''' Returns a [string] for a field name by surrounding the field name with square brackets if
	''' it is not already surrounded.
	''' </summary>
	Public Shared Function BracketSafeFieldName(ByVal fieldName As String) As String
		If fieldName.StartsWith("[") Then
			Return fieldName
		End If
		Return String.Format("[{0}]", fieldName)
	End Function

	''' <summary>
	''' Returns a tablename with all embedded dots [.] converted to ][ then surround the 
	''' complete name with square brackets. (Used in dynamic sql)
	''' </summary>
	Public Shared Function BracketSafeTableName(ByVal tableName As String) As String
		If tableName.StartsWith("[") Then
			Return tableName
		End If
		If tableName.Contains(".") Then
			tableName = tableName.Replace(".", "].[")
		End If

		Return String.Format("[{0}]", tableName)
	End Function

	Public Shared Function ByteArrayIsEqual(array1() As Byte, array2() As Byte) As Boolean
		If array1.Length <> array2.Length Then
			Return False
		End If
		For ix As Integer = 0 To array1.Length - 1
			If Not array1(ix).Equals(array2(ix)) Then
				Return False
			End If
		Next
		Return True
	End Function

	Public Shared Function ConvertListToDelimited(Of T)(myList As List(Of T), Optional delimiter As String = ", ") As String
		If myList.Count = 0 Then
			Return ""
		End If
		Dim sb As New StringBuilder
		For index As Integer = 0 To myList.Count - 2
			sb.Append(myList(index)).Append(delimiter)
		Next
		sb.Append(myList(myList.Count - 1))
		Return sb.ToString
	End Function

	Public Shared Function ConvertCommaDelimitedToList(commaDelimitedValues As String) As List(Of Integer)
		Dim values As New List(Of Integer)
		Dim strings() As String = commaDelimitedValues.Split(","c)
		For Each s As String In strings
			If Not String.IsNullOrWhiteSpace(s) Then
				values.Add(CInt(s))
			End If
		Next
		Return values
	End Function

	Public Shared Sub ThrowExceptionUnexpectedResult(message As String, result As IMethodResult)
		If result.Result = IMethodResult.MethodResultStatus.FatalError Then
			Throw New ApplicationException(message & " " & result.ErrorMessage, result.Exception)
		ElseIf result.Result = IMethodResult.MethodResultStatus.Failure Then
			' If validation errors exist, add them to the message!
			If String.IsNullOrEmpty(result.WarningMessage) AndAlso result.ValidationErrors.Count = 0 Then
				Throw New ApplicationException(message & " " & result.ErrorMessage)
			End If
			Throw New ApplicationException(message & " " & result.WarningMessage & ". " & result.ValidationErrors.ToDelimitedString())
		Else
			Throw New ApplicationException(message & " " & result.WarningMessage)
		End If
	End Sub

	Public Shared Sub ThrowIfNotSuccess(message As String, result As IMethodResult)
		If result.Result <> IMethodResult.MethodResultStatus.Success Then
			ThrowExceptionUnexpectedResult(message, result)
		End If
	End Sub

	Public Shared Function ValidationErrorsToString(list As List(Of IValidateRecordResult), Optional delimiter As String = ", ") As String
		If list Is Nothing OrElse list.Count = 0 Then
			Return String.Empty
		End If
		Return String.Join(delimiter, list.Select(Function(map) map.ErrorMessage).ToArray)
	End Function

	''' <summary>
	''' Utility method to manage the opening, committing and rollingback and AOA function  If cacheObjecEvents is
	''' true then ISystemArguments.ObjectEvents.CacheStart() is called before the action, CacheDrop() is called
	''' if the method fails or an exception occurs.  if all succeeds CacheObjectTypeCommit is called.
	''' </summary>
	Public Shared Function WrapActionInTransaction(sysArgs As ISystemArguments, action As Func(Of Common.DbTransaction, IMethodResult), Optional cacheObjectEvents As Boolean = False) As IMethodResult
		If cacheObjectEvents Then
			sysArgs.ObjectEvents.CacheStart()
		End If
		Dim methodResult As IMethodResult
		Try
			Using cnx As Common.DbConnection = sysArgs.Db.CreateConnection
				cnx.Open()
				Using trans As Common.DbTransaction = cnx.BeginTransaction
					methodResult = action.Invoke(trans)
					If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
						trans.Rollback()
						If cacheObjectEvents Then
							sysArgs.ObjectEvents.CacheDrop()
						End If
						Return methodResult
					End If
					trans.Commit()
				End Using
				cnx.Close()
			End Using
		Catch ex As Exception
			methodResult = New MethodResult(ex)
		End Try
		If cacheObjectEvents Then
			If methodResult Is Nothing OrElse methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
				sysArgs.ObjectEvents.CacheDrop()
			Else
				Try
					sysArgs.ObjectEvents.CacheObjectTypeCommit()
				Catch ex As Exception
					sysArgs.LogError(ex)
					' Ignore any errors
				End Try
			End If
		End If
		Return methodResult
	End Function

	''' <summary>
	''' Converts a string to pascal case by inserting spaces before each new word.
	''' </summary>
	Public Shared Function ConvertPascalCase(str As String) As String
		Dim i As Integer = 0
		For Each m As Global.System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(str, "([a-z]{1}[A-Z]{1}|[A-Z]{2}[a-z]{2}|[A-Za-z]{1}\d{1})")
			Dim j As Integer = m.Groups(1).Index
			If str.Length > j Then
				i = i + 1
				str = str.Insert(j + i, " ")
			End If
		Next
		Return str
	End Function

	Public Shared Function GetDbType(ByVal type As Type) As DbType

		If type Is GetType(String) Then
			Return DbType.String
		End If

		If type.IsGenericType Then
			If type.GetGenericTypeDefinition = GetType(Nullable(Of )) Then
				type = Nullable.GetUnderlyingType(type)
			Else
				Dim baseType = type.BaseType
				' Try the base type.
				Return New SqlClient.SqlParameter(String.Empty, Activator.CreateInstance(baseType)).DbType
			End If
		End If

		Return New SqlClient.SqlParameter(String.Empty, Activator.CreateInstance(type)).DbType
	End Function

End Class
