Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory

#Region "IReportDataFactory Members"

    Partial Public Class PalletReportCriteriaArguments

        Inherits Torvovia.Core.FilterArguments

#Region " vw_PalletReport "

        '''<summary>
        ''' Set a filter parameter for Picking Method Description on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="value">A System.String.</param>
        ''' <param name="description">A System.String containing a description of the parameter.</param>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <remarks></remarks>
        Public Sub SetPickingMethodDescription(ByVal value As String, ByVal description As String, Optional ByVal [arithOperator] As String = "=")
            ' The description shows the caller's text rather than the stored value, so a code can
            ' appear by its readable name. For example, "Hand" with "=" gives "Picking Method
            ' Description= Hand".
            SetFilter(ViewTableName, "PickingMethodDescription", DbType.String, value, [arithOperator], String.Concat("Picking Method Description", [arithOperator], " ", description), "PickingMethodDescription")
        End Sub

        ''' <summary>
        ''' Get/Set a filter parameter for Picking Method Description on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <returns>A System.String</returns>
        ''' <remarks></remarks>
        Public Property PickingMethodDescription(Optional ByVal [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PickingMethodDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The Set method and this setter write under the same parameter name,
                ' "PickingMethodDescription". The getter returns String.Empty when no filter is
                ' set.
                SetFilter(ViewTableName, "PickingMethodDescription", DbType.String, value, [arithOperator], "Picking Method Description " & [arithOperator] & " " & System.Convert.ToString(value), "PickingMethodDescription")
            End Set
        End Property

        ''' <summary>
        ''' Set a filter parameter for Location Room Description on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="value">A System.String.</param>
        ''' <param name="description">A System.String containing a description of the parameter.</param>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <remarks></remarks>
        Public Sub SetLocationRoomDescription(ByVal value As String, ByVal description As String, Optional ByVal [arithOperator] As String = "=")
            SetFilter(ViewTableName, "LocationRoomDescription", DbType.String, value, [arithOperator], String.Concat("Location Room Description", [arithOperator], " ", description), "LocationRoomDescription")
        End Sub

        ''' <summary>
        ''' Get/Set a filter parameter for Location Room Description on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <returns>A System.String</returns>
        ''' <remarks></remarks>
        Public Property LocationRoomDescription(Optional ByVal [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "LocationRoomDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "LocationRoomDescription", DbType.String, value, [arithOperator], "Location Room Description " & [arithOperator] & " " & System.Convert.ToString(value), "LocationRoomDescription")
            End Set
        End Property

        '''<summary>
        ''' Set a filter parameter for Location Row on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="value">A System.Int32.</param>
        ''' <param name="description">A System.String containing a description of the parameter.</param>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <remarks></remarks>
        Public Sub SetLocationRowId(ByVal value As Int32, ByVal description As String, Optional ByVal [arithOperator] As String = "=")
            ' The filter compares the Int32 id, but the report shows only the caller's
            ' description, such as a row code in place of the number.
            SetFilter(ViewTableName, "LocationRowId", DbType.Int32, value, [arithOperator], "Location Row" & [arithOperator] & " " & description, "LocationRowId")
        End Sub

        ''' <summary>
        ''' Get/Set a filter parameter for Location Row on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <returns>A System.Int32</returns>
        ''' <remarks></remarks>
        Public Property LocationRowId(Optional ByVal [arithOperator] As String = "=") As Int32
            Get
                ' GetFilterParameter can return Nothing, as the check in DespatchIds shows. The
                ' catch therefore covers a missing filter as well as a value CInt cannot convert.
                Try
                    Return CInt(GetFilterParameter("LocationRowId").FieldValue)
                Catch ex As Exception
                    ' Zero stands for both "no row filter" and "filtered on row 0". Callers cannot
                    ' tell these apart from this value.
                    Return 0
                End Try
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "LocationRowId", DbType.Int32, value, [arithOperator], "Location Row " & [arithOperator] & " " & System.Convert.ToString(value), "LocationRowId")
            End Set
        End Property

#Region "Report Command Properties"

        ''' <summary>
        ''' Returns Nothing until mSysArgs is assigned, so callers must handle a missing data
        ''' source.
        ''' </summary>
        Public ReadOnly Property LocationRow_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' Rows are grouped by the LocationRowId field of this view.
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "LocationRowId", "Location Row")
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Set a filter parameter for Location Row Code on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="value">A System.String.</param>
        ''' <param name="description">A System.String containing a description of the parameter.</param>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <remarks></remarks>
        Public Sub SetLocationRowCode(ByVal value As String, ByVal description As String, Optional ByVal [arithOperator] As String = "=")
            SetFilter(ViewTableName, "LocationRowCode", DbType.String, value, [arithOperator], String.Concat("Location Row Code", [arithOperator], " ", description), "LocationRowCode")
        End Sub

        ''' <summary>
        ''' Get/Set a filter parameter for Location Row Code on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <returns>A System.String</returns>
        ''' <remarks></remarks>
        Public Property LocationRowCode(Optional ByVal [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "LocationRowCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "LocationRowCode", DbType.String, value, [arithOperator], "Location Row Code " & [arithOperator] & " " & System.Convert.ToString(value), "LocationRowCode")
            End Set
        End Property

        '''<summary>
        ''' Set a filter parameter for Location Column on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="value">A System.Int32.</param>
        ''' <param name="description">A System.String containing a description of the parameter.</param>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <remarks></remarks>
        Public Sub SetLocationColumn(ByVal value As Int32, ByVal description As String, Optional ByVal [arithOperator] As String = "=")
            SetFilter(ViewTableName, "LocationColumn", DbType.Int32, value, [arithOperator], "Location Column" & [arithOperator] & " " & description, "LocationColumn")
        End Sub

        ''' <summary>
        ''' Get/Set a filter parameter for Location Column on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <returns>A System.Int32</returns>
        ''' <remarks></remarks>
        Public Property LocationColumn(Optional ByVal [arithOperator] As String = "=") As Int32
            Get
                Try
                    Return CInt(GetFilterParameter("LocationColumn").FieldValue)
                Catch ex As Exception
                    ' As with LocationRowId, zero is returned both when no column filter exists
                    ' and when its value does not convert.
                    Return 0
                End Try
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "LocationColumn", DbType.Int32, value, [arithOperator], "Location Column " & [arithOperator] & " " & System.Convert.ToString(value), "LocationColumn")
            End Set
        End Property

        '''<summary>
        ''' Set a filter parameter for Despatch on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="value">A System.Int32.</param>
        ''' <param name="description">A System.String containing a description of the parameter.</param>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <remarks></remarks>
        Public Sub SetDespatchId(ByVal value As Int32, ByVal description As String, Optional ByVal [arithOperator] As String = "=")
            ' This single-id filter shares the DespatchID field with DespatchIds and
            ' SetDespatchIds.
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, [arithOperator], "Despatch" & [arithOperator] & " " & description, "DespatchID")
        End Sub

        ''' <summary>
        ''' Get/Set a filter parameter for Despatch on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <returns>A System.Int32</returns>
        ''' <remarks></remarks>
        Public Property DespatchId(Optional ByVal [arithOperator] As String = "=") As Int32
            Get
                ' Returns 0 when no DespatchID filter is set, which cannot be told apart from a
                ' filter on id 0.
                Return MyBase.GetFilterValue(Of Integer)(ViewTableName, "DespatchID", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, [arithOperator], "Despatch " & [arithOperator] & " " & System.Convert.ToString(value), "DespatchID")
            End Set
        End Property

#Region "Report Command Properties"

        ''' <summary>
        ''' Returns Nothing until mSysArgs is assigned, so callers must handle a missing data
        ''' source.
        ''' </summary>
        Public ReadOnly Property Despatch_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' Rows are grouped by the DespatchID field of this view.
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "DespatchID", "Despatch")
            End Get
        End Property

        ''' <summary>
        ''' Criteria filter for Despatch. Supports multiple values.
        ''' (e.g. DespatchIds.=(1,2,3))
        ''' </summary>
        Public Property DespatchIds() As List(Of Object)
            Get
                ' Always returns a new list and never Nothing: empty when no DespatchID filter
                ' exists, and one item when a single value was stored. A stored Nothing gives a
                ' one-item list holding Nothing. Items are copied into the new list, so changing
                ' the returned list does not change the filter.
                Dim ret As List(Of Object)
                Dim fp As FilterParameter = Me.GetFilterParameter("DespatchID")
                If fp Is Nothing Then
                    ret = New List(Of Object)
                Else
                    ret = New List(Of Object)
                    ' A filter set through DespatchIds or SetDespatchIds holds a list, while
                    ' DespatchId and SetDespatchId hold one Int32. Both shapes sit under the same
                    ' DespatchID field, so this getter has to accept either.
                    If TypeOf fp.FieldValue Is System.Collections.IList Then

                        For Each value As Object In CType(fp.FieldValue, System.Collections.IList)
                            ret.Add(value)
                        Next
                    Else
                        ret.Add(fp.FieldValue)
                    End If
                End If
                Return ret
            End Get
            Set(ByVal value As List(Of System.Object))
                ' A list is passed with the single operator "=", so the filter matches any listed
                ' despatch. This overload takes no description text.
                SetFilter(ViewTableName, "DespatchID", System.Data.DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The codes only build the readable description and are never matched against values. The
        ''' two lists may differ in length or order without any error.
        ''' </summary>
        Public Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim codeDescriptions As String
            If codes IsNot Nothing Then
                ' Each code is turned into text and joined with ", ". For example, codes D1 and D2
                ' give "Despatch = (D1, D2)".
                codeDescriptions = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, so the description stays empty
                ' rather than showing "Despatch = ()".
                If (Len(codeDescriptions) > 0) Then
                    codeDescriptions = "Despatch = (" & codeDescriptions & ")"
                End If
            Else
                codeDescriptions = String.Empty
            End If
            ' Stored under the parameter name "DespatchID", the same name the single-value setters
            ' use.
            SetFilter(ViewTableName, "DespatchID", System.Data.DbType.Int32, values, "=", codeDescriptions, "DespatchID")
        End Sub

#End Region

        ''' <summary>
        ''' Set a filter parameter for Despatch Ref on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="value">A System.String.</param>
        ''' <param name="description">A System.String containing a description of the parameter.</param>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <remarks></remarks>
        Public Sub SetDespatchRef(ByVal value As String, ByVal description As String, Optional ByVal [arithOperator] As String = "=")
            SetFilter(ViewTableName, "DespatchRef", DbType.String, value, [arithOperator], String.Concat("Despatch Ref", [arithOperator], " ", description), "DespatchRef")
        End Sub

        ''' <summary>
        ''' Get/Set a filter parameter for Despatch Ref on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <returns>A System.String</returns>
        ''' <remarks></remarks>
        Public Property DespatchRef(Optional ByVal [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DespatchRef", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DespatchRef", DbType.String, value, [arithOperator], "Despatch Ref " & [arithOperator] & " " & System.Convert.ToString(value), "DespatchRef")
            End Set
        End Property

        ''' <summary>
        ''' Set a filter parameter for Despatch Date on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="value">A System.DateTime.</param>
        ''' <param name="description">A System.String containing a description of the parameter.</param>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <remarks></remarks>
        Public Sub SetDespatchDate(ByVal value As Date, ByVal description As String, Optional ByVal [arithOperator] As String = "=")
            SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, [arithOperator], "Despatch Date" & [arithOperator] & " " & description, "DespatchDate")
        End Sub

        ''' <summary>
        ''' Get/Set a filter parameter for Despatch Date on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <returns>A System.DateTime</returns>
        ''' <remarks></remarks>
        Public Property DespatchDate(Optional ByVal [arithOperator] As String = "=") As Date
            Get
                ' Nothing here is the default Date, which is DateTime.MinValue. The From and To
                ' getters fall back to Constants.EmptyDateValue instead, so test each result
                ' against its own fallback.
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, [arithOperator], "Despatch Date " & [arithOperator] & " " & System.Convert.ToString(value), "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Checks if Despatch Date has been filtered as a Dynmic Field on the vw_PalletReport view.
        ''' </summary>
        ''' <returns>A System.Boolean</returns>
        ''' <remarks></remarks>
        Public Function HasDynamicDespatchDate() As Boolean
            ' Dynamic dates are kept in DynamicParameters, apart from the fixed filter values. A
            ' fixed DespatchDate filter does not make this return True.
            Return Me.DynamicParameters.Any(Function(fp As IDynamicFilterParameter) fp.FieldName = "DespatchDate")
        End Function

        ''' <summary>
        ''' Get/Set the DynamicParameterTypeID for the dynamic value filtered for Despatch Date on the vw_PalletReport view.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property DespatchDateDynamicParameterTypeID As String
            Get
                'Retrieve the Dynamic Parameter for the specified Field Name.
                Dim dynField As IDynamicFilterParameter = Me.DynamicParameters.FirstOrDefault(Function(dp As IDynamicFilterParameter) dp.FieldName = "DespatchDate")
                'Check that it actually exists!
                If dynField Is Nothing Then
                    ' An empty string means no dynamic Despatch Date filter is set. If several
                    ' entries share the field name, the getter uses the first.
                    Return String.Empty
                End If
                'Return the required value.
                Return dynField.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' The value is a DynamicParameterTypeID and not a date. The actual date is worked
                ' out from that type when the report runs.
                SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Set a filter parameter for Despatch Date on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="fromDate">A System.DateTime containing the From Date of the Date Range..</param>
        ''' <param name="toDate">A System.DateTime containing the To Date of the Date Range.</param>
        ''' <remarks></remarks>
        Public Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Writes the lower and upper bounds as two parameters, each with its own description.
            ' FromDespatchDate and ToDespatchDate read them back under the same From and To
            ' parameter names.
            SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Get/Set the From filter parameter for Despatch Date on the vw_PalletReport view.
        ''' </summary>
        ''' <returns>A System.DateTime</returns>
        ''' <remarks></remarks>
        Public Property FromDespatchDate() As Date
            Get
                Try
                    ' Returns EmptyDateValue when the From parameter is missing or its value
                    ' cannot be read as a date.
                    Return CDate(GetFilterParameter(GetFromParameterName("DespatchDate")).FieldValue)
                Catch ex As Exception
                    Return Torvovia.Interfaces.Constants.EmptyDateValue
                End Try
            End Get
            Set(ByVal value As Date)
                ' The From bound is stored under its own parameter name from GetFromParameterName.
                ' The exact filter and the two bounds therefore have separate entries, even though
                ' all three point at the DespatchDate field.
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' Get/Set the To filter parameter for Despatch Date on the vw_PalletReport view.
        ''' </summary>
        ''' <returns>A System.DateTime</returns>
        ''' <remarks></remarks>
        Public Property ToDespatchDate() As Date
            Get
                Try
                    Return CDate(GetFilterParameter(GetToParameterName("DespatchDate")).FieldValue)
                Catch ex As Exception
                    Return Torvovia.Interfaces.Constants.EmptyDateValue
                End Try
            End Get
            Set(ByVal value As Date)
                ' The value is compared with "<=" exactly as given. A time later in the day than
                ' value's own time falls outside this bound.
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' Set a filter parameter for Order Date on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="value">A System.DateTime.</param>
        ''' <param name="description">A System.String containing a description of the parameter.</param>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <remarks></remarks>
        Public Sub SetOrderDate(ByVal value As Date, ByVal description As String, Optional ByVal [arithOperator] As String = "=")
            SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, [arithOperator], "Order Date" & [arithOperator] & " " & description, "OrderDate")
        End Sub

        ''' <summary>
        ''' Get/Set a filter parameter for Order Date on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <returns>A System.DateTime</returns>
        ''' <remarks></remarks>
        Public Property OrderDate(Optional ByVal [arithOperator] As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "OrderDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, [arithOperator], "Order Date " & [arithOperator] & " " & System.Convert.ToString(value), "OrderDate")
            End Set
        End Property

        ''' <summary>
        ''' Checks if Order Date has been filtered as a Dynmic Field on the vw_PalletReport view.
        ''' </summary>
        ''' <returns>A System.Boolean</returns>
        ''' <remarks></remarks>
        Public Function HasDynamicOrderDate() As Boolean
            ' Only DynamicParameters is searched, so a fixed Order Date or Order Date range leaves
            ' this False.
            Return Me.DynamicParameters.Any(Function(fp As IDynamicFilterParameter) fp.FieldName = "OrderDate")
        End Function

        ''' <summary>
        ''' Checks if Receipted Date has been filtered as a Dynmic Field on the vw_PalletReport view.
        ''' </summary>
        ''' <returns>A System.Boolean</returns>
        ''' <remarks></remarks>
        Public Function HasDynamicReceiptedDate() As Boolean
            ' Receipted Date has dynamic and range accessors here but no single-value setter.
            Return Me.DynamicParameters.Any(Function(fp As IDynamicFilterParameter) fp.FieldName = "ReceiptedDate")
        End Function

        ''' <summary>
        ''' Get/Set the DynamicParameterTypeID for the dynamic value filtered for Order Date on the vw_PalletReport view.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property OrderDateDynamicParameterTypeID As String
            Get
                'Retrieve the Dynamic Parameter for the specified Field Name.
                Dim dynField As IDynamicFilterParameter = Me.DynamicParameters.FirstOrDefault(Function(dp As IDynamicFilterParameter) dp.FieldName = "OrderDate")
                'Check that it actually exists!
                If dynField Is Nothing Then
                    ' An empty string means no dynamic Order Date filter is set.
                    Return String.Empty
                End If
                'Return the required value.
                Return dynField.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Stores the dynamic type for Order Date under the parameter name "OrderDate",
                ' which is also the name the exact-date setter uses.
                SetDynamicFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "OrderDate")
            End Set
        End Property

        ''' <summary>
        ''' Get/Set the DynamicParameterTypeID for the dynamic value filtered for Receipted Date on the vw_PalletReport view.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property ReceiptedDateDynamicParameterTypeID As String
            Get
                'Retrieve the Dynamic Parameter for the specified Field Name.
                Dim dynField As IDynamicFilterParameter = Me.DynamicParameters.FirstOrDefault(Function(dp As IDynamicFilterParameter) dp.FieldName = "ReceiptedDate")
                'Check that it actually exists!
                If dynField Is Nothing Then
                    ' An empty string means no dynamic Receipted Date filter is set.
                    Return String.Empty
                End If
                'Return the required value.
                Return dynField.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Stores the dynamic type for Receipted Date under the parameter name
                ' "ReceiptedDate".
                SetDynamicFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, "ReceiptedDate")
            End Set
        End Property

        ''' <summary>
        ''' Set a filter parameter for Order Date on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="fromDate">A System.DateTime containing the From Date of the Date Range..</param>
        ''' <param name="toDate">A System.DateTime containing the To Date of the Date Range.</param>
        ''' <remarks></remarks>
        Public Sub SetOrderDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Writes both Order Date bounds at once. FromOrderDate and ToOrderDate read them back.
            SetDateRange(ViewTableName, "OrderDate", fromDate, toDate, "Order Date >= " & fromDate.ToShortDateString, "Order Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Get/Set the From filter parameter for Order Date on the vw_PalletReport view.
        ''' </summary>
        ''' <returns>A System.DateTime</returns>
        ''' <remarks></remarks>
        Public Property FromOrderDate() As Date
            Get
                Try
                    ' Returns EmptyDateValue when the From Order Date parameter is missing or is
                    ' not a date.
                    Return CDate(GetFilterParameter(GetFromParameterName("OrderDate")).FieldValue)
                Catch ex As Exception
                    Return Torvovia.Interfaces.Constants.EmptyDateValue
                End Try
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, ">=", "Order Date >= " & value.ToShortDateString, GetFromParameterName("OrderDate"))
            End Set
        End Property

        ''' <summary>
        ''' Get/Set the To filter parameter for Order Date on the vw_PalletReport view.
        ''' </summary>
        ''' <returns>A System.DateTime</returns>
        ''' <remarks></remarks>
        Public Property ToOrderDate() As Date
            Get
                Try
                    ' Returns EmptyDateValue when the To Order Date parameter is missing or is not
                    ' a date.
                    Return CDate(GetFilterParameter(GetToParameterName("OrderDate")).FieldValue)
                Catch ex As Exception
                    Return Torvovia.Interfaces.Constants.EmptyDateValue
                End Try
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "<=", "Order Date <= " & value.ToShortDateString, GetToParameterName("OrderDate"))
            End Set
        End Property

        ''' <summary>
        ''' Get/Set the From filter parameter for Receipted Date on the vw_PalletReport view.
        ''' </summary>
        ''' <returns>A System.DateTime</returns>
        ''' <remarks></remarks>
        Public Property FromReceiptedDate() As Date
            Get
                Try
                    ' Returns EmptyDateValue when the From Receipted Date parameter is missing or
                    ' is not a date.
                    Return CDate(GetFilterParameter(GetFromParameterName("ReceiptedDate")).FieldValue)
                Catch ex As Exception
                    Return Torvovia.Interfaces.Constants.EmptyDateValue
                End Try
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, ">=", "Receipted Date >= " & value.ToShortDateString, GetFromParameterName("ReceiptedDate"))
            End Set
        End Property

        ''' <summary>
        ''' Get/Set the To filter parameter for Receipted Date on the vw_PalletReport view.
        ''' </summary>
        ''' <returns>A System.DateTime</returns>
        ''' <remarks></remarks>
        Public Property ToReceiptedDate() As Date
            Get
                Try
                    ' Returns EmptyDateValue when the To Receipted Date parameter is missing or is
                    ' not a date.
                    Return CDate(GetFilterParameter(GetToParameterName("ReceiptedDate")).FieldValue)
                Catch ex As Exception
                    Return Torvovia.Interfaces.Constants.EmptyDateValue
                End Try
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, "<=", "Receipted Date <= " & value.ToShortDateString, GetToParameterName("ReceiptedDate"))
            End Set
        End Property

        ''' <summary>
        ''' Set a filter parameter for Tip Date on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="value">A System.DateTime.</param>
        ''' <param name="description">A System.String containing a description of the parameter.</param>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <remarks></remarks>
        Public Sub SetTipDate(ByVal value As Date, ByVal description As String, Optional ByVal [arithOperator] As String = "=")
            SetFilter(ViewTableName, "TipDate", DbType.DateTime, value, [arithOperator], "Tip Date" & [arithOperator] & " " & description, "TipDate")
        End Sub

        ''' <summary>
        ''' Get/Set a filter parameter for Tip Date on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <returns>A System.DateTime</returns>
        ''' <remarks></remarks>
        Public Property TipDate(Optional ByVal [arithOperator] As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "TipDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "TipDate", DbType.DateTime, value, [arithOperator], "Tip Date " & [arithOperator] & " " & System.Convert.ToString(value), "TipDate")
            End Set
        End Property

        ''' <summary>
        ''' Checks if Tip Date has been filtered as a Dynmic Field on the vw_PalletReport view.
        ''' </summary>
        ''' <returns>A System.Boolean</returns>
        ''' <remarks></remarks>
        Public Function HasDynamicTipDate() As Boolean
            Return Me.DynamicParameters.Any(Function(fp As IDynamicFilterParameter) fp.FieldName = "TipDate")
        End Function

        ''' <summary>
        ''' Get/Set the DynamicParameterTypeID for the dynamic value filtered for Tip Date on the vw_PalletReport view.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property TipDateDynamicParameterTypeID As String
            Get
                'Retrieve the Dynamic Parameter for the specified Field Name.
                Dim dynField As IDynamicFilterParameter = Me.DynamicParameters.FirstOrDefault(Function(dp As IDynamicFilterParameter) dp.FieldName = "TipDate")
                'Check that it actually exists!
                If dynField Is Nothing Then
                    ' An empty string means no dynamic Tip Date filter is set.
                    Return String.Empty
                End If
                'Return the required value.
                Return dynField.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Stores the dynamic type for Tip Date under the parameter name "TipDate", which
                ' is also the name the exact-date setter uses.
                SetDynamicFilter(ViewTableName, "TipDate", DbType.DateTime, value, "TipDate")
            End Set
        End Property

        ''' <summary>
        ''' Set a filter parameter for Tip Date on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="fromDate">A System.DateTime containing the From Date of the Date Range..</param>
        ''' <param name="toDate">A System.DateTime containing the To Date of the Date Range.</param>
        ''' <remarks></remarks>
        Public Sub SetTipDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Writes both Tip Date bounds at once. FromTipDate and ToTipDate read them back.
            SetDateRange(ViewTableName, "TipDate", fromDate, toDate, "Tip Date >= " & fromDate.ToShortDateString, "Tip Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Get/Set the From filter parameter for Tip Date on the vw_PalletReport view.
        ''' </summary>
        ''' <returns>A System.DateTime</returns>
        ''' <remarks></remarks>
        Public Property FromTipDate() As Date
            Get
                Try
                    ' Returns EmptyDateValue when the From Tip Date parameter is missing or is not
                    ' a date.
                    Return CDate(GetFilterParameter(GetFromParameterName("TipDate")).FieldValue)
                Catch ex As Exception
                    Return Torvovia.Interfaces.Constants.EmptyDateValue
                End Try
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "TipDate", DbType.DateTime, value, ">=", "Tip Date >= " & value.ToShortDateString, GetFromParameterName("TipDate"))
            End Set
        End Property

        ''' <summary>
        ''' Get/Set the To filter parameter for Tip Date on the vw_PalletReport view.
        ''' </summary>
        ''' <returns>A System.DateTime</returns>
        ''' <remarks></remarks>
        Public Property ToTipDate() As Date
            Get
                Try
                    ' Returns EmptyDateValue when the To Tip Date parameter is missing or is not a
                    ' date.
                    Return CDate(GetFilterParameter(GetToParameterName("TipDate")).FieldValue)
                Catch ex As Exception
                    Return Torvovia.Interfaces.Constants.EmptyDateValue
                End Try
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "TipDate", DbType.DateTime, value, "<=", "Tip Date <= " & value.ToShortDateString, GetToParameterName("TipDate"))
            End Set
        End Property

        '''<summary>
        ''' Set a filter parameter for Pack Quantity on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="value">A System.Int32.</param>
        ''' <param name="description">A System.String containing a description of the parameter.</param>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <remarks></remarks>
        Public Sub SetPackQuantity(ByVal value As Int32, ByVal description As String, Optional ByVal [arithOperator] As String = "=")
            ' With an operator such as ">=", this filters on a minimum pack quantity. The
            ' description repeats that operator.
            SetFilter(ViewTableName, "PackQuantity", DbType.Int32, value, [arithOperator], "Pack Quantity" & [arithOperator] & " " & description, "PackQuantity")
        End Sub

        ''' <summary>
        ''' Get/Set a filter parameter for Pack Quantity on the vw_PalletReport view.
        ''' </summary>
        ''' <param name="arithOperator">[Optional]. System.String containing the arithmetic operator to apply to the value in filtering the criteria. Defaults to "=".</param>
        ''' <returns>A System.Int32</returns>
        ''' <remarks></remarks>
        Public Property PackQuantity(Optional ByVal [arithOperator] As String = "=") As Int32
            Get
                ' Returns 0 when no Pack Quantity filter is set, which cannot be told apart from a
                ' filter on quantity 0.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackQuantity", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "PackQuantity", DbType.Int32, value, [arithOperator], "Pack Quantity " & [arithOperator] & " " & System.Convert.ToString(value), "PackQuantity")
            End Set
        End Property

#End Region

    End Class

#End Region

End Class
