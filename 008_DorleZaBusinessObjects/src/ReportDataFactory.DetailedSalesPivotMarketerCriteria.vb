Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class DetailedSalesPivotReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Sets Growing Region Filter parameter. Use for foreign key fields.
        ''' </summary>
        Public Sub SetGrowingRegionId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' The caption uses the caller's description rather than the id, so the printed report
            ' shows a readable name.
            Me.SetFilter(ViewTableName, "GrowingRegionId", DbType.Int32, value, arithOperator, "Growing Region" & arithOperator & " " & description, "GrowingRegionId")
        End Sub

        ''' <summary>
        ''' Gets Growing Region Filter parameter. Use to retrieve values for foreign key fields.
        ''' </summary>
        Public Property GrowingRegionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Nothing here is the Integer default, so an unset Growing Region filter reads as
                ' 0. A caller cannot tell "no filter" from an id of 0. The arithOperator argument
                ' only affects the setter; this getter ignores it.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "GrowingRegionId", Nothing)
            End Get
            Set(ByVal value As Integer)
                ' A property setter has no description, so the caption shows the raw id. Example:
                ' value 7 with "=" gives "Growing Region = 7".
                Me.SetFilter(ViewTableName, "GrowingRegionId", DbType.Int32, value, arithOperator, "Growing Region " & arithOperator & " " & Convert.ToString(value), "GrowingRegionId")
            End Set
        End Property

        ''' <summary>
        ''' Returns list of GrowingRegionIds used by the report criteria 
        ''' </summary>
        ''' <returns>List of objects</returns>
        ''' <remarks>GrowingRegionIds is a list for the GrowingRegionId foreign key field</remarks>
        Public Property GrowingRegionIds() As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "GrowingRegionId")
                ' When no Growing Region filter exists, the result is an empty list, never
                ' Nothing.
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    ' The result is always a new list, so adding to it or removing from it changes
                    ' no filter. Assign it back through the setter to apply a change.
                    Dim ids As New List(Of Object)
                    ' A list stored by SetGrowingRegionIds or the GrowingRegionIds setter is
                    ' copied element by element. A single value stored by SetGrowingRegionId is
                    ' wrapped as a one-item list. A parameter whose value is Nothing fails the
                    ' IList test and yields a list holding one Nothing.
                    If TypeOf param.FieldValue Is System.Collections.IList Then
                        Dim list As System.Collections.IList = CType(param.FieldValue, System.Collections.IList)
                        For Each value As Object In list
                            Dim id As Object = value
                            ids.Add(id)
                        Next
                    Else
                        Dim id As Object = param.FieldValue
                        ids.Add(id)
                    End If
                    Return ids
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' This writes the same "GrowingRegionId" key that the single-value members read
                ' and write, so the single id and the id list share one filter on the view. No
                ' caption is passed here, unlike SetGrowingRegionIds.
                Me.SetFilter(ViewTableName, "GrowingRegionId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets a list of filter values for the field
        ''' </summary>
        ''' <param name="values">List of objects</param>
        ''' <param name="codes">Alphanumeric alternative to the list of values</param>
        ''' <remarks>Adds an IN clause to the WHERE condition of the SELECT statement</remarks>
        Public Sub SetGrowingRegionIds(values As List(Of Object), codes As List(Of Object))
            Dim title As String
            ' When codes is Nothing the caption is empty. An empty codes list joins to "", and the
            ' length check keeps it empty, so "Growing Region = ()" is never printed. Example:
            ' codes {"N1", "S2"} gives "Growing Region = (N1, S2)".
            If codes IsNot Nothing Then
                title = String.Join(", ", codes)
                If Len(title) > 0 Then
                    title = "Growing Region = (" & title & ")"
                End If
            Else
                title = String.Empty
            End If
            ' The caption comes only from codes, and only values reach the filter. Keep the two
            ' lists in step so the printed text matches what is filtered.
            Me.SetFilter(ViewTableName, "GrowingRegionId", DbType.Int32, values, "=", title, "GrowingRegionId")
        End Sub

        ''' <summary>
        ''' Sets Brand Filter parameter. Use for foreign key fields.
        ''' </summary>
        Public Sub SetBrandId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' Every Brand member uses the key "BrandID" with a capital D. Keep this exact spelling
            ' in each of them so they all address the same filter.
            Me.SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand" & arithOperator & " " & description, "BrandID")
        End Sub

        ''' <summary>
        ''' Gets Brand Filter parameter. Use to retrieve values for foreign key fields.
        ''' </summary>
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset Brand filter reads as 0, as for Growing Region.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "BrandID", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand " & arithOperator & " " & Convert.ToString(value), "BrandID")
            End Set
        End Property

        ''' <summary>
        ''' Returns list of BrandIds used by the report criteria 
        ''' </summary>
        ''' <returns>List of objects</returns>
        ''' <remarks>BrandIds is a list for the BrandId foreign key field</remarks>
        Public Property BrandIds() As List(Of Object)
            Get
                ' This follows the same copy-or-wrap rule as GrowingRegionIds. An absent filter
                ' gives an empty list.
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "BrandID")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    If TypeOf param.FieldValue Is System.Collections.IList Then
                        Dim list As System.Collections.IList = CType(param.FieldValue, System.Collections.IList)
                        For Each value As Object In list
                            Dim id As Object = value
                            ids.Add(id)
                        Next
                    Else
                        Dim id As Object = param.FieldValue
                        ids.Add(id)
                    End If
                    Return ids
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' This shares the "BrandID" key with BrandId and SetBrandId, and passes no
                ' caption.
                Me.SetFilter(ViewTableName, "BrandID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets a list of filter values for the field
        ''' </summary>
        ''' <param name="values">List of objects</param>
        ''' <param name="codes">Alphanumeric alternative to the list of values</param>
        ''' <remarks>Adds an IN clause to the WHERE condition of the SELECT statement</remarks>
        Public Sub SetBrandIds(values As List(Of Object), codes As List(Of Object))
            Dim title As String
            ' The caption rule matches SetGrowingRegionIds: codes that are Nothing, or that join
            ' to nothing, give an empty caption.
            If codes IsNot Nothing Then
                title = String.Join(", ", codes)
                If Len(title) > 0 Then
                    title = "Brand = (" & title & ")"
                End If
            Else
                title = String.Empty
            End If
            Me.SetFilter(ViewTableName, "BrandID", DbType.Int32, values, "=", title, "BrandID")
        End Sub

        ''' <summary>
        ''' Sets Payment Run Filter parameter. Use for foreign key fields.
        ''' </summary>
        Public Sub SetPaymentRunId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PaymentRunId", DbType.Int32, value, arithOperator, "Payment Run" & arithOperator & " " & description, "PaymentRunId")
        End Sub

        ''' <summary>
        ''' Gets Payment Run Filter parameter. Use to retrieve values for foreign key fields.
        ''' </summary>
        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset Payment Run filter reads as 0.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PaymentRunId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "PaymentRunId", DbType.Int32, value, arithOperator, "Payment Run " & arithOperator & " " & Convert.ToString(value), "PaymentRunId")
            End Set
        End Property

        ''' <summary>
        ''' This returns Nothing while mSysArgs is Nothing, so callers binding to it must allow for
        ''' that. A new PaymentRun is built and its list fetched on every read, and nothing is
        ''' cached here.
        ''' </summary>
        Public ReadOnly Property PaymentRun_DataSource() As System.Data.DataTable
            Get
                If (mSysArgs Is Nothing) Then Return Nothing
                Dim businessObj As New PaymentRun(mSysArgs)
                Return businessObj.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Returns list of PaymentRunIds used by the report criteria 
        ''' </summary>
        ''' <returns>List of objects</returns>
        ''' <remarks>PaymentRunIds is a list for the PaymentRunId foreign key field</remarks>
        Public Property PaymentRunIds() As List(Of Object)
            Get
                ' This follows the same copy-or-wrap rule as GrowingRegionIds, and an absent
                ' filter gives an empty list.
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "PaymentRunId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    If TypeOf param.FieldValue Is System.Collections.IList Then
                        Dim list As System.Collections.IList = CType(param.FieldValue, System.Collections.IList)
                        For Each value As Object In list
                            Dim id As Object = value
                            ids.Add(id)
                        Next
                    Else
                        Dim id As Object = param.FieldValue
                        ids.Add(id)
                    End If
                    Return ids
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' This shares the "PaymentRunId" key with the single-value members and passes no
                ' caption.
                Me.SetFilter(ViewTableName, "PaymentRunId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets a list of filter values for the field
        ''' </summary>
        ''' <param name="values">List of objects</param>
        ''' <param name="codes">Alphanumeric alternative to the list of values</param>
        ''' <remarks>Adds an IN clause to the WHERE condition of the SELECT statement</remarks>
        Public Sub SetPaymentRunIds(values As List(Of Object), codes As List(Of Object))
            Dim title As String
            ' Example: codes {"12", "13"} gives "Payment Run = (12, 13)". Nothing or empty codes
            ' give an empty caption.
            If codes IsNot Nothing Then
                title = String.Join(", ", codes)
                If Len(title) > 0 Then
                    title = "Payment Run = (" & title & ")"
                End If
            Else
                title = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PaymentRunId", DbType.Int32, values, "=", title, "PaymentRunId")
        End Sub

        ''' <summary>
        ''' Sets Packrun Payment Run Filter parameter. Use for foreign key fields.
        ''' </summary>
        Public Sub SetPackrunPaymentRunId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' PackrunPaymentRunId is a separate column and filter key from PaymentRunId, so the
            ' two payment-run filters are set independently.
            Me.SetFilter(ViewTableName, "PackrunPaymentRunId", DbType.Int32, value, arithOperator, "Packrun Payment Run" & arithOperator & " " & description, "PackrunPaymentRunId")
        End Sub

        ''' <summary>
        ''' Gets Packrun Payment Run Filter parameter. Use to retrieve values for foreign key fields.
        ''' </summary>
        Public Property PackrunPaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset Packrun Payment Run filter reads as 0.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackrunPaymentRunId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "PackrunPaymentRunId", DbType.Int32, value, arithOperator, "Packrun Payment Run " & arithOperator & " " & Convert.ToString(value), "PackrunPaymentRunId")
            End Set
        End Property

        ''' <summary>
        ''' Returns list of PackrunPaymentRunIds used by the report criteria 
        ''' </summary>
        ''' <returns>List of objects</returns>
        ''' <remarks>PackrunPaymentRunIds is a list for the PackrunPaymentRunId foreign key field</remarks>
        Public Property PackrunPaymentRunIds() As List(Of Object)
            Get
                ' This follows the same copy-or-wrap rule as GrowingRegionIds, and an absent
                ' filter gives an empty list.
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "PackrunPaymentRunId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    If TypeOf param.FieldValue Is System.Collections.IList Then
                        Dim list As System.Collections.IList = CType(param.FieldValue, System.Collections.IList)
                        For Each value As Object In list
                            Dim id As Object = value
                            ids.Add(id)
                        Next
                    Else
                        Dim id As Object = param.FieldValue
                        ids.Add(id)
                    End If
                    Return ids
                End If
            End Get
            Set(ByVal value As List(Of Object))
                Me.SetFilter(ViewTableName, "PackrunPaymentRunId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets a list of filter values for the field
        ''' </summary>
        ''' <param name="values">List of objects</param>
        ''' <param name="codes">Alphanumeric alternative to the list of values</param>
        ''' <remarks>Adds an IN clause to the WHERE condition of the SELECT statement</remarks>
        Public Sub SetPackrunPaymentRunIds(values As List(Of Object), codes As List(Of Object))
            Dim title As String
            ' The caption rule matches SetGrowingRegionIds.
            If codes IsNot Nothing Then
                title = String.Join(", ", codes)
                If Len(title) > 0 Then
                    title = "Packrun Payment Run = (" & title & ")"
                End If
            Else
                title = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PackrunPaymentRunId", DbType.Int32, values, "=", title, "PackrunPaymentRunId")
        End Sub

        ''' <summary>
        ''' Sets Season Filter parameter. Use for foreign key fields.
        ''' </summary>
        Public Sub SetSeasonId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator, "Season" & arithOperator & " " & description, "SeasonId")
        End Sub

        ''' <summary>
        ''' Gets Season Filter parameter. Use to retrieve values for foreign key fields.
        ''' </summary>
        Public Property SeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset Season filter reads as 0.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "SeasonId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator, "Season " & arithOperator & " " & Convert.ToString(value), "SeasonId")
            End Set
        End Property

        ''' <summary>
        ''' Like PaymentRun_DataSource, this returns Nothing without mSysArgs and builds a new
        ''' Season and list on every read.
        ''' </summary>
        Public ReadOnly Property Season_DataSource() As System.Data.DataTable
            Get
                If (mSysArgs Is Nothing) Then Return Nothing
                Dim businessObj As New Season(mSysArgs)
                Return businessObj.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Returns list of SeasonIds used by the report criteria 
        ''' </summary>
        ''' <returns>List of objects</returns>
        ''' <remarks>SeasonIds is a list for the SeasonId foreign key field</remarks>
        Public Property SeasonIds() As List(Of Object)
            Get
                ' This follows the same copy-or-wrap rule as GrowingRegionIds.
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "SeasonId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    If TypeOf param.FieldValue Is System.Collections.IList Then
                        Dim list As System.Collections.IList = CType(param.FieldValue, System.Collections.IList)
                        For Each value As Object In list
                            Dim id As Object = value
                            ids.Add(id)
                        Next
                    Else
                        Dim id As Object = param.FieldValue
                        ids.Add(id)
                    End If
                    Return ids
                End If
            End Get
            Set(ByVal value As List(Of Object))
                Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets a list of filter values for the field
        ''' </summary>
        ''' <param name="values">List of objects</param>
        ''' <param name="codes">Alphanumeric alternative to the list of values</param>
        ''' <remarks>Adds an IN clause to the WHERE condition of the SELECT statement</remarks>
        Public Sub SetSeasonIds(values As List(Of Object), codes As List(Of Object))
            Dim title As String
            ' The caption rule matches SetGrowingRegionIds.
            If codes IsNot Nothing Then
                title = String.Join(", ", codes)
                If Len(title) > 0 Then
                    title = "Season = (" & title & ")"
                End If
            Else
                title = String.Empty
            End If
            Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, values, "=", title, "SeasonId")
        End Sub

        ''' <summary>
        ''' Sets Season Code Filter parameter
        ''' </summary>
        Public Sub SetSeasonCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' DbType.AnsiString passes a non-Unicode string parameter. All the text-code filters
            ' in this class use it. SeasonCode is a separate filter key from SeasonId.
            Me.SetFilter(ViewTableName, "SeasonCode", DbType.AnsiString, value, arithOperator, "Season Code" & arithOperator & " " & description, "SeasonCode")
        End Sub

        ''' <summary>
        ''' Gets Season Code Filter parameter
        ''' </summary>
        Public Property SeasonCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Unset text filters read as String.Empty, not Nothing. The same holds for every
                ' string getter below.
                Return Me.GetFilterValue(Of String)(ViewTableName, "SeasonCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "SeasonCode", DbType.AnsiString, value, arithOperator, "Season Code " & arithOperator & " " & Convert.ToString(value), "SeasonCode")
            End Set
        End Property

        ''' <summary>
        ''' Sets Supplier Module Code Filter parameter
        ''' </summary>
        Public Sub SetSupplierModuleCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierModuleCode", DbType.AnsiString, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")
        End Sub

        ''' <summary>
        ''' Gets Supplier Module Code Filter parameter
        ''' </summary>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SupplierModuleCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "SupplierModuleCode", DbType.AnsiString, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")
            End Set
        End Property

        ''' <summary>
        ''' Sets Supplier Module Description Filter parameter
        ''' </summary>
        Public Sub SetSupplierModuleDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator, "Supplier Module Description" & arithOperator & " " & description, "SupplierModuleDescription")
        End Sub

        ''' <summary>
        ''' Gets Supplier Module Description Filter parameter
        ''' </summary>
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SupplierModuleDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator, "Supplier Module Description " & arithOperator & " " & Convert.ToString(value), "SupplierModuleDescription")
            End Set
        End Property

        ''' <summary>
        ''' Sets External Product Code Filter parameter
        ''' </summary>
        Public Sub SetExternalProductCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ExternalProductCode", DbType.AnsiString, value, arithOperator, "External Product Code" & arithOperator & " " & description, "ExternalProductCode")
        End Sub

        ''' <summary>
        ''' Gets External Product Code Filter parameter
        ''' </summary>
        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ExternalProductCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "ExternalProductCode", DbType.AnsiString, value, arithOperator, "External Product Code " & arithOperator & " " & Convert.ToString(value), "ExternalProductCode")
            End Set
        End Property

        ''' <summary>
        ''' Sets External Product Bar Code Filter parameter
        ''' </summary>
        Public Sub SetExternalProductBarCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ExternalProductBarCode", DbType.AnsiString, value, arithOperator, "External Product Bar Code" & arithOperator & " " & description, "ExternalProductBarCode")
        End Sub

        ''' <summary>
        ''' Gets External Product Bar Code Filter parameter
        ''' </summary>
        Public Property ExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ExternalProductBarCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "ExternalProductBarCode", DbType.AnsiString, value, arithOperator, "External Product Bar Code " & arithOperator & " " & Convert.ToString(value), "ExternalProductBarCode")
            End Set
        End Property

        ''' <summary>
        ''' Sets Label Product Text Filter parameter
        ''' </summary>
        Public Sub SetLabelProductText(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "LabelProductText", DbType.AnsiString, value, arithOperator, "Label Product Text" & arithOperator & " " & description, "LabelProductText")
        End Sub

        ''' <summary>
        ''' Gets Label Product Text Filter parameter
        ''' </summary>
        Public Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "LabelProductText", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "LabelProductText", DbType.AnsiString, value, arithOperator, "Label Product Text " & arithOperator & " " & Convert.ToString(value), "LabelProductText")
            End Set
        End Property

        ''' <summary>
        ''' Sets Source Facility Code Filter parameter
        ''' </summary>
        Public Sub SetSourceFacilityCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SourceFacilityCode", DbType.AnsiString, value, arithOperator, "Source Facility Code" & arithOperator & " " & description, "SourceFacilityCode")
        End Sub

        ''' <summary>
        ''' Gets Source Facility Code Filter parameter
        ''' </summary>
        Public Property SourceFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SourceFacilityCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "SourceFacilityCode", DbType.AnsiString, value, arithOperator, "Source Facility Code " & arithOperator & " " & Convert.ToString(value), "SourceFacilityCode")
            End Set
        End Property

        ''' <summary>
        ''' Sets Source Facility Description Filter parameter
        ''' </summary>
        Public Sub SetSourceFacilityDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SourceFacilityDescription", DbType.AnsiString, value, arithOperator, "Source Facility Description" & arithOperator & " " & description, "SourceFacilityDescription")
        End Sub

        ''' <summary>
        ''' Gets Source Facility Description Filter parameter
        ''' </summary>
        Public Property SourceFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SourceFacilityDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "SourceFacilityDescription", DbType.AnsiString, value, arithOperator, "Source Facility Description " & arithOperator & " " & Convert.ToString(value), "SourceFacilityDescription")
            End Set
        End Property

        ''' <summary>
        ''' Sets Required Date Filter parameter
        ''' </summary>
        Public Sub SetRequiredDate(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, arithOperator, "Required Date" & arithOperator & " " & description, "RequiredDate")
        End Sub

        ''' <summary>
        ''' Gets Required Date Filter parameter
        ''' </summary>
        Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing here is the Date default, DateTime.MinValue, so an unset single Required
                ' Date reads as that value. The range bounds below report EmptyDateValue instead.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "RequiredDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date follows the current culture and includes the time.
                ' The range members use ToShortDateString instead.
                Me.SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, arithOperator, "Required Date " & arithOperator & " " & Convert.ToString(value), "RequiredDate")
            End Set
        End Property

        ''' <summary>
        ''' Returns True if a dynamic filter parameter is set for the Required Date
        ''' </summary>
        ''' <remarks>A dynamic parameter for the RequiredDate filter is set with
        ''' 
        ''' i.e. Me.SetDynamicFilter(ViewTableName, "RequiredDate", DbType.Date, DynamicDateRangeTypeId.ThisWeek)
        ''' 
        ''' </remarks>
        Public Function HasDynamicRequiredDate() As Boolean
            ' Use this to tell a rolling range from a fixed Required Date before reading the
            ' fixed-date members.
            Return Me.HasDynamicParameter(ViewTableName, "RequiredDate")
        End Function

        ''' <summary>
        ''' Gets or Sets the datatype of parameter
        ''' </summary>
        ''' <value>Returns String.Empty if parameter not found</value>
        ''' <returns>String value</returns>
        ''' <remarks>Must return a string type that is convertible to the value of TypeID as defined in the REF_DynamicParameterType table</remarks>
        Public Property RequiredDateDynamicParameterTypeID() As String
            Get
                Dim param As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "RequiredDate")
                If param Is Nothing Then
                    ' An empty string means no dynamic Required Date filter is set.
                    Return String.Empty
                Else
                    Return param.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                ' The type id is stored under the same "RequiredDate" field that the fixed-date
                ' members use.
                Me.SetDynamicFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, "RequiredDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets Required Date filter to a range
        ''' </summary>
        ''' <param name="fromDate">Defines start of range</param>
        ''' <param name="toDate">Defines end of range</param>
        Public Sub SetRequiredDateDateRange(fromDate As Date, toDate As Date)
            ' Both bounds are inclusive (>= and <=), and each bound gets its own caption line.
            ' Dates print in the current culture's short date format.
            Me.SetDateRange(ViewTableName, "RequiredDate", fromDate, toDate, "Required Date >= " & fromDate.ToShortDateString, "Required Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Returns/Sets lower date range value of Required Date filter
        ''' </summary>
        ''' <returns>Date value</returns>
        Public Property FromRequiredDate() As Date
            Get
                ' The lower bound is stored under its own parameter name from
                ' GetFromParameterName, apart from the single RequiredDate value. When unset it
                ' returns EmptyDateValue, so compare against that constant rather than the Date
                ' default.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "RequiredDate", Me.GetFromParameterName("RequiredDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Setting only this bound gives an open-ended "on or after" filter.
                Me.SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, ">=", "Required Date >= " & value.ToShortDateString, Me.GetFromParameterName("RequiredDate"))
            End Set
        End Property

        ''' <summary>
        ''' Returns/Sets upper date range value of Required Date filter
        ''' </summary>
        ''' <returns>Date value</returns>
        Public Property ToRequiredDate() As Date
            Get
                ' This works like FromRequiredDate, using the upper-bound parameter name from
                ' GetToParameterName.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "RequiredDate", Me.GetToParameterName("RequiredDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Setting only this bound gives an "on or before" filter.
                Me.SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, "<=", "Required Date <= " & value.ToShortDateString, Me.GetToParameterName("RequiredDate"))
            End Set
        End Property

        ''' <summary>
        ''' Gets Is Fair Trade Filter parameter
        ''' </summary>
        Public Property FairTrade(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                ' An unset Fair Trade filter reads as YesNoAnyState.Any.
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName, "FairTrade", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' Convert.ToString on the enum writes the member name into the caption, for
                ' example "Any".
                Me.SetYesNoAnyStateFilter(ViewTableName, "FairTrade", value, arithOperator, "Fair Trade" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' Sets Fair Trade Quantity Filter parameter. Use for numeric fields.
        ''' </summary>
        Public Sub SetFairTradeQuantity(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FairTradeQuantity", DbType.Int32, value, arithOperator, "Fair Trade Quantity" & arithOperator & " " & description, "FairTradeQuantity")
        End Sub

        ''' <summary>
        ''' Gets Fair Trade Quantity Filter parameter. Use for numeric fields.
        ''' </summary>
        Public Property FairTradeQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset quantity filter reads as 0, the same value as a filter for exactly 0.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "FairTradeQuantity", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "FairTradeQuantity", DbType.Int32, value, arithOperator, "Fair Trade Quantity " & arithOperator & " " & Convert.ToString(value), "FairTradeQuantity")
            End Set
        End Property

        ''' <summary>
        ''' Sets Fair Trade Rate Per Pack Filter parameter. Use for numeric fields.
        ''' </summary>
        Public Sub SetFairTradeRatePerPack(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FairTradeRatePerPack", DbType.Decimal, value, arithOperator, "Fair Trade Rate Per Pack" & arithOperator & " " & description, "FairTradeRatePerPack")
        End Sub

        ''' <summary>
        ''' Gets Fair Trade RatePerPack Filter parameter. Use for numeric fields.
        ''' </summary>
        Public Property FairTradeRatePerPack(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' An unset rate filter reads as 0.
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, "FairTradeRatePerPack", Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString formats the decimal in the current culture, so 1.5 may print as
                ' "1,5" in the caption.
                Me.SetFilter(ViewTableName, "FairTradeRatePerPack", DbType.Decimal, value, arithOperator, "Fair Trade Rate Per Pack " & arithOperator & " " & Convert.ToString(value), "FairTradeRatePerPack")
            End Set
        End Property

        ''' <summary>
        ''' Sets Marketer Filter parameter. Use for foreign key fields.
        ''' </summary>
        Public Sub SetMarketerId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, arithOperator, "Marketer" & arithOperator & " " & description, "MarketerId")
        End Sub

        ''' <summary>
        ''' Gets Marketer Filter parameter. Use to retrieve values for foreign key fields.
        ''' </summary>
        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset Marketer filter reads as 0.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "MarketerId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, arithOperator, "Marketer " & arithOperator & " " & Convert.ToString(value), "MarketerId")
            End Set
        End Property

        ''' <summary>
        ''' Returns list of MarketerIds used by the report criteria 
        ''' </summary>
        ''' <returns>List of objects</returns>
        ''' <remarks>MarketerIds is a list for the MarketerId foreign key field</remarks>
        Public Property MarketerIds() As List(Of Object)
            Get
                ' This follows the same copy-or-wrap rule as GrowingRegionIds.
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "MarketerId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    If TypeOf param.FieldValue Is System.Collections.IList Then
                        Dim list As System.Collections.IList = CType(param.FieldValue, System.Collections.IList)
                        For Each value As Object In list
                            Dim id As Object = value
                            ids.Add(id)
                        Next
                    Else
                        Dim id As Object = param.FieldValue
                        ids.Add(id)
                    End If
                    Return ids
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' This shares the "MarketerId" key with MarketerId and SetMarketerId, and passes
                ' no caption.
                Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets a list of filter values for the field
        ''' </summary>
        ''' <param name="values">List of objects</param>
        ''' <param name="codes">Alphanumeric alternative to the list of values</param>
        ''' <remarks>Adds an IN clause to the WHERE condition of the SELECT statement</remarks>
        Public Sub SetMarketerIds(values As List(Of Object), codes As List(Of Object))
            Dim title As String
            ' The caption rule matches SetGrowingRegionIds.
            If codes IsNot Nothing Then
                title = String.Join(", ", codes)
                If Len(title) > 0 Then
                    title = "Marketer = (" & title & ")"
                End If
            Else
                title = String.Empty
            End If
            Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, values, "=", title, "MarketerId")
        End Sub

        ''' <summary>
        ''' Sets Marketer Code Filter parameter
        ''' </summary>
        Public Sub SetMarketerCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' MarketerCode is a separate filter key from MarketerId, so a code filter and an id
            ' filter are stored independently.
            Me.SetFilter(ViewTableName, "MarketerCode", DbType.AnsiString, value, arithOperator, "Marketer Code" & arithOperator & " " & description, "MarketerCode")
        End Sub

        ''' <summary>
        ''' Gets Marketer Code Filter parameter
        ''' </summary>
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "MarketerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "MarketerCode", DbType.AnsiString, value, arithOperator, "Marketer Code " & arithOperator & " " & Convert.ToString(value), "MarketerCode")
            End Set
        End Property

    End Class

End Class
