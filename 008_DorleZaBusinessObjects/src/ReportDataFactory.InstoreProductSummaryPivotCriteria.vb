Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces.Constants

Partial Public Class ReportDataFactory

    Partial Public Class InstoreProductSummaryPivotCriteriaArguments
        Inherits FilterArguments

        '/// View Table Names


        ''' <summary>
        ''' The operator is a property argument, so a caller can write ReceiptedQuantity("&gt;=") =
        ''' 5. The setter passes it into both the filter and the description, giving "Receipted
        ''' Quantity &gt;= 5".
        ''' </summary>
        Public Property ReceiptedQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Reads by table and field only and ignores arithOperator, so after
                ' ReceiptedQuantity(">=") = 5, ReceiptedQuantity("=") still reads 5. Returns 0
                ' when no filter is set, which means an unset filter and a filter on 0 read the
                ' same.
                Return GetFilterValue(Of Decimal)(ViewTableName, "ReceiptedQuantity", 0)
            End Get

            Set(value As Decimal)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "ReceiptedQuantity", DbType.Decimal, value, arithOperator, "Receipted Quantity " & arithOperator & " " & Convert.ToString(value), "ReceiptedQuantity")
            End Set
        End Property

        ''' <summary>
        ''' The description is caller text placed after the operator and is not built from value.
        ''' Value and description can therefore disagree, and nothing here checks that they match.
        ''' </summary>
        Public Sub SetReceiptedWeight(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "ReceiptedWeight", DbType.Decimal, value, arithOperator, "Receipted Weight" & arithOperator & " " & description, "ReceiptedWeight")
        End Sub

        ''' <summary>
        ''' Same pattern as ReceiptedQuantity: the getter ignores the operator and returns 0 when
        ''' unset.
        ''' </summary>
        Public Property ReceiptedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "ReceiptedWeight", 0)
            End Get

            Set(value As Decimal)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "ReceiptedWeight", DbType.Decimal, value, arithOperator, "Receipted Weight " & arithOperator & " " & Convert.ToString(value), "ReceiptedWeight")
            End Set
        End Property

        ''' <summary>
        ''' value is the id compared against PackrunId, while description is the readable text shown
        ''' in its place. The shown text need not contain the id at all.
        ''' </summary>
        Public Sub SetPackrunId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, "PackrunId")
        End Sub

        ''' <summary>
        ''' A packrun id of 0 cannot be told apart from no packrun filter when read back through
        ''' this getter.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunId", 0)
            End Get

            Set(value As Integer)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun " & arithOperator & " " & Convert.ToString(value), "PackrunId")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Each read builds a new Packrun and calls
        ''' FetchListForComboControl with no caching here, so read it once per binding rather than
        ''' repeatedly.
        ''' </summary>
        Public Overloads ReadOnly Property Packrun_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return (New Packrun(mSysArgs)).FetchListForComboControl
                End If
            End Get
        End Property
        ''' <summary>
        ''' The getter always returns a new list, and an empty one when no PackrunId filter exists,
        ''' so callers can check Count without testing for Nothing.
        ''' </summary>
        Public Property PackrunIds() As List(Of Object)
            Get
                ' The scalar PackrunId property writes the same table and field, so a single value
                ' stored there comes back here as a one-item list.
                Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "PackrunId")
                If parameter Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                ' A stored list is copied item by item, so adding to or removing from the returned
                ' list leaves the stored filter as it was.
                If TypeOf parameter.FieldValue Is IList Then
                    For Each item As Object In CType(parameter.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(parameter.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                ' Uses the same table and field key as the scalar PackrunId setter. Unlike
                ' SetPackrunIds, it passes no description or parameter name.
                SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Only values drive the filter; codes only build the description. The two lists should
        ''' therefore line up item for item, or the text shown will not match what is filtered. For
        ''' example, codes {"A1", "B2"} give "Packrun = (A1, B2)".
        ''' </summary>
        Public Sub SetPackrunIds(values As List(Of Object), codes As List(Of Object))
            Dim codeString As String
            ' If codes is Nothing, or an empty list whose join gives "", the description stays
            ' empty rather than becoming "Packrun = ()".
            If codes IsNot Nothing Then
                codeString = String.Join(", ", codes)
                If Len(codeString) > 0 Then codeString = "Packrun = (" & codeString & ")"
            Else
                codeString = String.Empty
            End If
            SetFilter(ViewTableName, "PackrunId", DbType.Int32, values, "=", codeString, "PackrunId")
        End Sub
        Public Sub SetStartDateTime(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, arithOperator, "Start Date Time" & arithOperator & " " & description, "StartDateTime")
        End Sub

        ''' <summary>
        ''' The getter's default is Nothing, which for Date is Date.MinValue (midnight, 1 Jan 0001).
        ''' The From and To getters default to EmptyDateValue instead, so test each against its own
        ''' default.
        ''' </summary>
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "StartDateTime", Nothing)
            End Get

            Set(value As Date)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, arithOperator, "Start Date Time " & arithOperator & " " & Convert.ToString(value), "StartDateTime")
            End Set
        End Property

        ''' <summary>
        ''' True when StartDateTime is held as a dynamic parameter, identified by a type ID rather
        ''' than a fixed date.
        ''' </summary>
        Public Function HasDynamicStartDateTime() As Boolean
            Return HasDynamicParameter(ViewTableName, "StartDateTime")
        End Function
        Public Property StartDateTimeDynamicParameterTypeID As String
            Get
                Dim dynamicParameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "StartDateTime")
                ' An empty string means there is no dynamic StartDateTime filter. Callers should
                ' compare against String.Empty, because this getter never returns Nothing for that
                ' case.
                If dynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' value is a dynamic parameter type ID, not a date, even though the field is
                ' registered as DbType.DateTime.
                Me.SetDynamicFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, "StartDateTime")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call. The descriptions use ToShortDateString, so the time of day
        ''' is dropped from the text and the date format follows the current culture.
        ''' </summary>
        Public Sub SetStartDateTimeDateRange(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(ViewTableName, "StartDateTime", fromDate, toDate, "Start Date Time >= " & fromDate.ToShortDateString, "Start Date Time <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' The From bound is stored under the parameter name from GetFromParameterName. It is read
        ''' back under that name, so it sits apart from the plain StartDateTime filter and from the
        ''' To bound.
        ''' </summary>
        Public Property FromStartDateTime As Date
            Get
                ' Returns EmptyDateValue when no From bound is set.
                Return GetFilterValue(Of Date)(ViewTableName, "StartDateTime", GetFromParameterName("StartDateTime"), EmptyDateValue)
            End Get
            Set(value As Date)
                ' The compared value keeps its time of day even though the description shows only
                ' the date. For example, a value at 14:30 filters from 14:30, while the text shows
                ' just the day.
                MyBase.SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, ">=", "Start Date Time >= " & value.ToShortDateString, GetFromParameterName("StartDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' A To value at midnight compares with "&lt;=", so rows later that same day fall outside
        ''' the bound. To include the whole day, pass a time at the end of that day.
        ''' </summary>
        Public Property ToStartDateTime As Date
            Get
                ' Returns EmptyDateValue when no To bound is set; it is read under the
                ' GetToParameterName name, not the From one.
                Return GetFilterValue(Of Date)(ViewTableName, "StartDateTime", GetToParameterName("StartDateTime"), EmptyDateValue)
            End Get
            Set(value As Date)
                MyBase.SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, "<=", "Start Date Time <= " & value.ToShortDateString, GetToParameterName("StartDateTime"))
            End Set
        End Property
        Public Sub SetEndDateTime(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, arithOperator, "End Date Time" & arithOperator & " " & description, "EndDateTime")
        End Sub

        ''' <summary>
        ''' Same defaults as StartDateTime: Date.MinValue here, and EmptyDateValue for the From and
        ''' To bounds.
        ''' </summary>
        Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "EndDateTime", Nothing)
            End Get

            Set(value As Date)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, arithOperator, "End Date Time " & arithOperator & " " & Convert.ToString(value), "EndDateTime")
            End Set
        End Property

        ''' <summary>
        ''' True when EndDateTime is held as a dynamic parameter type ID rather than a fixed date.
        ''' </summary>
        Public Function HasDynamicEndDateTime() As Boolean
            Return HasDynamicParameter(ViewTableName, "EndDateTime")
        End Function
        Public Property EndDateTimeDynamicParameterTypeID As String
            Get
                Dim dynamicParameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "EndDateTime")
                ' An empty string means there is no dynamic EndDateTime filter.
                If dynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' value is a dynamic parameter type ID, not a date.
                Me.SetDynamicFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, "EndDateTime")
            End Set
        End Property
        ''' <summary>
        ''' Sets both EndDateTime bounds at once, with date-only, culture-formatted descriptions.
        ''' </summary>
        Public Sub SetEndDateTimeDateRange(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(ViewTableName, "EndDateTime", fromDate, toDate, "End Date Time >= " & fromDate.ToShortDateString, "End Date Time <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromEndDateTime As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "EndDateTime", GetFromParameterName("EndDateTime"), EmptyDateValue)
            End Get
            Set(value As Date)
                ' The time of day is kept in the value but not shown in the description.
                MyBase.SetFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, ">=", "End Date Time >= " & value.ToShortDateString, GetFromParameterName("EndDateTime"))
            End Set
        End Property

        Public Property ToEndDateTime As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "EndDateTime", GetToParameterName("EndDateTime"), EmptyDateValue)
            End Get
            Set(value As Date)
                ' A midnight To value leaves out rows later that day, as with ToStartDateTime.
                MyBase.SetFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, "<=", "End Date Time <= " & value.ToShortDateString, GetToParameterName("EndDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' Text filters go as DbType.AnsiString, a non-Unicode parameter type. Characters outside
        ''' the database code page may not compare as entered.
        ''' </summary>
        Public Sub SetPackrunCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "PackrunCode", DbType.AnsiString, value, arithOperator, "Packrun Code" & arithOperator & " " & description, "PackrunCode")
        End Sub

        ''' <summary>
        ''' String getters return String.Empty when unset, so an unset filter and a filter on ""
        ''' read the same. The &amp; operator treats a Nothing value as "", so setting Nothing gives
        ''' the description "Packrun Code = ".
        ''' </summary>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackrunCode", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "PackrunCode", DbType.AnsiString, value, arithOperator, "Packrun Code " & arithOperator & " " & Convert.ToString(value), "PackrunCode")
            End Set
        End Property

        ''' <summary>
        ''' Pallet numbers are compared as text, so "007" and "7" are different values.
        ''' </summary>
        Public Sub SetPalletNumber(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "PalletNumber", DbType.AnsiString, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")
        End Sub

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PalletNumber", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "PalletNumber", DbType.AnsiString, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
            End Set
        End Property

        ''' <summary>
        ''' Pallet status is compared as text with the given operator; any case or spacing rules
        ''' depend on the database comparison.
        ''' </summary>
        Public Sub SetPalletStatus(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "PalletStatus", DbType.AnsiString, value, arithOperator, "Pallet Status" & arithOperator & " " & description, "PalletStatus")
        End Sub

        Public Property PalletStatus(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PalletStatus", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "PalletStatus", DbType.AnsiString, value, arithOperator, "Pallet Status " & arithOperator & " " & Convert.ToString(value), "PalletStatus")
            End Set
        End Property

        ''' <summary>
        ''' Quantity, Weight and TCEs share one pattern: the description is caller text, and the
        ''' value goes in as DbType.Decimal.
        ''' </summary>
        Public Sub SetQuantity(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
        End Sub

        ''' <summary>
        ''' Convert.ToString on a Decimal follows the current culture, so 12.5 appears as "12,5" in
        ''' the description under a comma-decimal culture. The filter value itself is unaffected.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Quantity", 0)
            End Get

            Set(value As Decimal)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
            End Set
        End Property

        Public Sub SetWeight(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight" & arithOperator & " " & description, "Weight")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when no Weight filter is set.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Weight", 0)
            End Get

            Set(value As Decimal)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight " & arithOperator & " " & Convert.ToString(value), "Weight")
            End Set
        End Property

        ''' <summary>
        ''' The field and parameter strings are "TCEs", while the member is TcEs. Lookups go by the
        ''' strings, so the getter and setters must keep using the same spelling.
        ''' </summary>
        Public Sub SetTcEs(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "TCEs", DbType.Decimal, value, arithOperator, "TCEs" & arithOperator & " " & description, "TCEs")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when unset and ignores the operator argument.
        ''' </summary>
        Public Property TcEs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "TCEs", 0)
            End Get

            Set(value As Decimal)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "TCEs", DbType.Decimal, value, arithOperator, "TCEs " & arithOperator & " " & Convert.ToString(value), "TCEs")
            End Set
        End Property

        ''' <summary>
        ''' value is the id compared against ProductId, while description is the readable text shown
        ''' in its place.
        ''' </summary>
        Public Sub SetProductId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
        End Sub

        ''' <summary>
        ''' A product id of 0 reads the same as no product filter.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
            End Get

            Set(value As Integer)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Each read builds a new Product and fetches its
        ''' combo list, with no caching here.
        ''' </summary>
        Public Overloads ReadOnly Property Product_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return (New Product(mSysArgs)).FetchListForComboControl
                End If
            End Get
        End Property
        ''' <summary>
        ''' Always returns a new list, empty when no ProductId filter exists. A single value set
        ''' through the scalar ProductId property comes back as one item.
        ''' </summary>
        Public Property ProductIds() As List(Of Object)
            Get
                Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "ProductId")
                If parameter Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                ' A stored list is copied, so changing the returned list does not change the
                ' filter.
                If TypeOf parameter.FieldValue Is IList Then
                    For Each item As Object In CType(parameter.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(parameter.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                ' Uses the same table and field key as the scalar ProductId setter, with no
                ' description or parameter name passed.
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Only values drive the filter; codes only build the text. For example, codes {"X", "Y"}
        ''' give "Product = (X, Y)".
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
            Dim codeString As String
            ' If codes is Nothing or empty, the description is left empty.
            If codes IsNot Nothing Then
                codeString = String.Join(", ", codes)
                If Len(codeString) > 0 Then codeString = "Product = (" & codeString & ")"
            Else
                codeString = String.Empty
            End If
            SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", codeString, "ProductId")
        End Sub
        ''' <summary>
        ''' ProductCode and ProductDescription are separate fields with separate keys, so setting
        ''' one filter leaves the other untouched, and both can apply at once.
        ''' </summary>
        Public Sub SetProductCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "ProductCode", DbType.AnsiString, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "ProductCode", DbType.AnsiString, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property

        Public Sub SetProductDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        ''' <summary>
        ''' GradeCode and GradeDescription are keyed separately, like the product pair.
        ''' </summary>
        Public Sub SetGradeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")
        End Sub

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property

        Public Sub SetGradeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description" & arithOperator & " " & description, "GradeDescription")
        End Sub

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeDescription", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), "GradeDescription")
            End Set
        End Property
        ''' <summary>
        ''' ProduceCode and ProduceDescription are keyed separately and can both apply.
        ''' </summary>
        Public Sub SetProduceCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
            End Set
        End Property

        Public Sub SetProduceDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property
        ''' <summary>
        ''' VarietyCode and VarietyDescription are keyed separately and can both apply.
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        Public Sub SetVarietyDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")
        End Sub

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
            End Set
        End Property
        ''' <summary>
        ''' The field strings here are "ProductSizeCode" and "ProductSizeDescription". Keep the
        ''' getter and setter strings identical, or values set here will not be read back.
        ''' </summary>
        Public Sub SetProductSizeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
        End Sub

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeCode", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property

        Public Sub SetProductSizeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description" & arithOperator & " " & description, "ProductSizeDescription")
        End Sub

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeDescription", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
            End Set
        End Property
        ''' <summary>
        ''' HandlingUnitCode and HandlingUnitDescription are keyed separately and can both apply.
        ''' </summary>
        Public Sub SetHandlingUnitCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")
        End Sub

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitCode", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property

        Public Sub SetHandlingUnitDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, "HandlingUnitDescription")
        End Sub

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitDescription", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "HandlingUnitDescription")
            End Set
        End Property
        ''' <summary>
        ''' BrandCode and BrandDescription are keyed separately and can both apply.
        ''' </summary>
        Public Sub SetBrandCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "BrandCode", DbType.AnsiString, value, arithOperator, "Brand Code" & arithOperator & " " & description, "BrandCode")
        End Sub

        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "BrandCode", String.Empty)
            End Get

            Set(value As String)
                ' arithOperator is supplied with the = default. This cannot be any other value in this case
                ' super.SetFilter(TableName, FieldName,    DbType, Value, Arithmetic,    Description,                                               ParameterName)
                MyBase.SetFilter(ViewTableName, "BrandCode", DbType.AnsiString, value, arithOperator, "Brand Code " & arithOperator & " " & Convert.ToString(value), "BrandCode")
            End Set
        End Property

        Public Sub SetBrandDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' super.SetFilter(TableName, FieldName,    DbType,          Value,  Arithmetic,  Description,  ParameterName)
            MyBase.SetFilter(ViewTableName, "BrandDescription", DbType.AnsiString, value, arithOperator, "Brand Description" & arithOperator & " " & description, "BrandDescription")
        End Sub


    End Class
End Class
