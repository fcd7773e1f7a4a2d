Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.ReportingExtensions
Imports System.ComponentModel
Imports Torvovia.CoolstoreMap
Imports System.Data.SqlClient
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Business Objects"
    Partial Public Class ServiceInvoiceBatchReportCriteriaArguments
        Inherits FilterArguments

#Region "Filters"

#Region "Gst"
#End Region

#Region "Total"
        ''' <summary>
        ''' Sets the Total criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetTotal(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            ' The caller's description stands in the text in place of the number, and no space
            ' is put between label and operator. SetTotal(100, "100.00", ">=") gives "Total>=
            ' 100.00", whereas setting the Total property to 100 with ">=" gives "Total >=
            ' 100".
            SetFilter(ViewTableName, "Total", DbType.Decimal, value, arithOperator, "Total" & arithOperator & " " & description, "Total")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the Total Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' arithOperator plays no part when reading; the value stored under "Total"
                ' comes back whatever operator is passed. The default given is Nothing, which
                ' becomes 0 for Decimal, so a result of 0 may mean either no Total filter or a
                ' filter of zero.
                Return GetFilterValue(Of Decimal)(ViewTableName, "Total", Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' Uses the same field and parameter name as SetTotal, so both target one
                ' filter; only the readable text differs.
                SetFilter(ViewTableName, "Total", DbType.Decimal, value, arithOperator, "Total " & arithOperator & " " & Convert.ToString(value), "Total")
            End Set
        End Property
#End Region

#Region "DebtorId"
        '''<summary>
        ''' Sets the DebtorId criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        '''</summary>
        Public Sub SetDebtorId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The id goes into the filter but the description goes into the text.
            ' SetDebtorId(42, "D001") shows "Debtor= D001", while DebtorId = 42 shows "Debtor
            ' = 42".
            SetFilter(ViewTableName, "DebtorId", DbType.Int32, value, arithOperator, "Debtor" & arithOperator & " " & description, "DebtorId")
        End Sub

        '''<summary>
        '''The DebtorId (primary key) of the Debtor filter.
        '''</summary>
        Public Property DebtorId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Nothing becomes 0 for Int32, so 0 may mean no debtor filter. DebtorIds
                ' writes a list to this same field; read lists through DebtorIds, which
                ' handles both a single value and a list.
                Return GetFilterValue(Of Int32)(ViewTableName, "DebtorId", Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "DebtorId", DbType.Int32, value, arithOperator, "Debtor " & arithOperator & " " & Convert.ToString(value), "DebtorId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing rather than an empty table when mSysArgs is not set, so a combo
        ''' bound to it must accept a null data source. Each read builds a new Debtor and calls
        ''' FetchListForComboControl again.
        ''' </summary>
        Public ReadOnly Property Debtor_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return (New Debtor(mSysArgs)).FetchListForComboControl()
                End If
            End Get
        End Property

        Public Property DebtorIds() As List(Of Object)
            Get
                ' Reads the same "DebtorId" field that DebtorId and SetDebtorId write, so a
                ' single id stored there comes back as a one-element list.
                Dim mask As FilterParameter = GetFilterParameter(ViewTableName, "DebtorId")

                If mask Is Nothing Then
                    ' Never returns Nothing; with no filter the caller gets an empty list.
                    Return New List(Of Object)
                Else
                    Dim lst As New List(Of Object)
                    ' Arrays and lists are IList and are copied item by item; an Int32 or any
                    ' other non-list value is taken as one entry.
                    If TypeOf mask.FieldValue Is IList Then
                        ' Items go into a new list, so adding to or removing from the returned
                        ' list leaves the stored filter as it was. Assign the list back
                        ' through the setter to apply a change.
                        For Each obj As Object In (CType(mask.FieldValue, IList))
                            lst.Add(obj)
                        Next
                    Else
                        lst.Add(mask.FieldValue)
                    End If
                    Return lst
                End If
            End Get
            Set(value As List(Of Object))
                ' Stores the whole list as the value with "=" and passes no criteria text or
                ' parameter name. Use SetDebtorIds when the readable text should name the
                ' debtors.
                SetFilter(ViewTableName, "DebtorId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values drive the filter and codes only the readable text. The two lists are not
        ''' checked against each other, so they may differ in length or order.
        ''' </summary>
        Public Sub SetDebtorIds(values As List(Of Object), codes As List(Of Object))
            Dim criteriaText As String = Nothing
            ' Codes of Nothing give empty text. An empty codes list joins to "" and fails the
            ' length check, so the text stays empty as well. Codes "D001" and "D002" give
            ' "Debtor = (D001, D002)".
            If Not codes Is Nothing Then
                ' Each code is written with its ToString.
                criteriaText = String.Join(", ", codes)
                If Len(criteriaText) > 0 Then
                    criteriaText = "Debtor = (" & criteriaText & ")"
                End If
            Else
                criteriaText = String.Empty
            End If
            SetFilter(ViewTableName, "DebtorId", DbType.Int32, values, "=", criteriaText, "DebtorId")
        End Sub
#End Region

#Region "DebtorCode"
        ''' <summary>
        ''' Sets the DebtorCode criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetDebtorCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DebtorCode", DbType.String, value, arithOperator, "Debtor Code" & arithOperator & " " & description, "DebtorCode")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the DebtorCode Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DebtorCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The default passed is String.Empty, so a string filter read here comes back
                ' as "" rather than Nothing when nothing is stored.
                Return GetFilterValue(Of String)(ViewTableName, "DebtorCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Convert.ToString of Nothing gives "", so a Nothing value yields text ending
                ' in the operator and a space, such as "Debtor Code = ".
                SetFilter(ViewTableName, "DebtorCode", DbType.String, value, arithOperator, "Debtor Code " & arithOperator & " " & Convert.ToString(value), "DebtorCode")
            End Set
        End Property
#End Region

#Region "DebtorDescription"
        ''' <summary>
        ''' Sets the DebtorDescription criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetDebtorDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DebtorDescription", DbType.String, value, arithOperator, "Debtor Description" & arithOperator & " " & description, "DebtorDescription")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the DebtorDescription Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DebtorDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DebtorDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DebtorDescription", DbType.String, value, arithOperator, "Debtor Description " & arithOperator & " " & Convert.ToString(value), "DebtorDescription")
            End Set
        End Property
#End Region

#Region "DebtorAddress"
        ''' <summary>
        ''' Sets the DebtorAddress criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetDebtorAddress(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DebtorAddress", DbType.String, value, arithOperator, "Debtor Address" & arithOperator & " " & description, "DebtorAddress")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the DebtorAddress Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DebtorAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DebtorAddress", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DebtorAddress", DbType.String, value, arithOperator, "Debtor Address " & arithOperator & " " & Convert.ToString(value), "DebtorAddress")
            End Set
        End Property
#End Region

#Region "Reference"
        ''' <summary>
        ''' Sets the Reference criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetReference(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Reference", DbType.String, value, arithOperator, "Reference" & arithOperator & " " & description, "Reference")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the Reference Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Reference", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "Reference", DbType.String, value, arithOperator, "Reference " & arithOperator & " " & Convert.ToString(value), "Reference")
            End Set
        End Property
#End Region

#Region "PaymentTermsCode"
        ''' <summary>
        ''' Sets the PaymentTermsCode criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetPaymentTermsCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentTermsCode", DbType.String, value, arithOperator, "Payment Terms Code" & arithOperator & " " & description, "PaymentTermsCode")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the PaymentTermsCode Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PaymentTermsCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PaymentTermsCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PaymentTermsCode", DbType.String, value, arithOperator, "Payment Terms Code " & arithOperator & " " & Convert.ToString(value), "PaymentTermsCode")
            End Set
        End Property
#End Region

#Region "PaymentTermsText"
        ''' <summary>
        ''' Sets the PaymentTermsText criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetPaymentTermsText(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentTermsText", DbType.String, value, arithOperator, "Payment Terms Text" & arithOperator & " " & description, "PaymentTermsText")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the PaymentTermsText Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PaymentTermsText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PaymentTermsText", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PaymentTermsText", DbType.String, value, arithOperator, "Payment Terms Text " & arithOperator & " " & Convert.ToString(value), "PaymentTermsText")
            End Set
        End Property
#End Region

#Region "ServiceInvoiceTypeId"
        '''<summary>
        ''' Sets the ServiceInvoiceTypeId criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        '''</summary>
        Public Sub SetServiceInvoiceTypeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ServiceInvoiceTypeId", DbType.Int32, value, arithOperator, "Service Invoice Type" & arithOperator & " " & description, "ServiceInvoiceTypeId")
        End Sub

        '''<summary>
        '''The ServiceInvoiceTypeId (primary key) of the Service Invoice Type filter.
        '''</summary>
        Public Property ServiceInvoiceTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Nothing becomes 0 for Int32; read lists through ServiceInvoiceTypeIds, which
                ' shares this field.
                Return GetFilterValue(Of Int32)(ViewTableName, "ServiceInvoiceTypeId", Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "ServiceInvoiceTypeId", DbType.Int32, value, arithOperator, "Service Invoice Type " & arithOperator & " " & Convert.ToString(value), "ServiceInvoiceTypeId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing when mSysArgs is not set. Each read builds a new ServiceInvoiceType
        ''' and fetches its list again.
        ''' </summary>
        Public ReadOnly Property ServiceInvoiceType_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return (New ServiceInvoiceType(mSysArgs)).FetchListForComboControl()
                End If
            End Get
        End Property

        Public Property ServiceInvoiceTypeIds() As List(Of Object)
            Get
                ' Same shape as DebtorIds: a single id stored through ServiceInvoiceTypeId
                ' comes back as a one-element list, and no filter gives an empty list, never
                ' Nothing.
                Dim mask As FilterParameter = GetFilterParameter(ViewTableName, "ServiceInvoiceTypeId")

                If mask Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lst As New List(Of Object)
                    If TypeOf mask.FieldValue Is IList Then
                        ' Copied into a new list; changes to the result do not reach the
                        ' filter until assigned back.
                        For Each obj As Object In (CType(mask.FieldValue, IList))
                            lst.Add(obj)
                        Next
                    Else
                        lst.Add(mask.FieldValue)
                    End If
                    Return lst
                End If
            End Get
            Set(value As List(Of Object))
                ' No criteria text is passed; SetServiceInvoiceTypeIds builds it from the type
                ' codes.
                SetFilter(ViewTableName, "ServiceInvoiceTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetServiceInvoiceTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim criteriaText As String = Nothing
            ' Nothing or an empty codes list leaves the text empty; codes "A" and "B" give
            ' "Service Invoice Type = (A, B)". The codes are not matched against values.
            If Not codes Is Nothing Then
                criteriaText = String.Join(", ", codes)
                If Len(criteriaText) > 0 Then
                    criteriaText = "Service Invoice Type = (" & criteriaText & ")"
                End If
            Else
                criteriaText = String.Empty
            End If
            SetFilter(ViewTableName, "ServiceInvoiceTypeId", DbType.Int32, values, "=", criteriaText, "ServiceInvoiceTypeId")
        End Sub
#End Region

#Region "ServiceInvoiceTypeCode"
        ''' <summary>
        ''' Sets the ServiceInvoiceTypeCode criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetServiceInvoiceTypeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ServiceInvoiceTypeCode", DbType.String, value, arithOperator, "Service Invoice Type Code" & arithOperator & " " & description, "ServiceInvoiceTypeCode")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the ServiceInvoiceTypeCode Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ServiceInvoiceTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ServiceInvoiceTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ServiceInvoiceTypeCode", DbType.String, value, arithOperator, "Service Invoice Type Code " & arithOperator & " " & Convert.ToString(value), "ServiceInvoiceTypeCode")
            End Set
        End Property
#End Region

#Region "ServiceInvoiceTypeDescription"
        ''' <summary>
        ''' Sets the ServiceInvoiceTypeDescription criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetServiceInvoiceTypeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ServiceInvoiceTypeDescription", DbType.String, value, arithOperator, "Service Invoice Type Description" & arithOperator & " " & description, "ServiceInvoiceTypeDescription")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the ServiceInvoiceTypeDescription Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ServiceInvoiceTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ServiceInvoiceTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ServiceInvoiceTypeDescription", DbType.String, value, arithOperator, "Service Invoice Type Description " & arithOperator & " " & Convert.ToString(value), "ServiceInvoiceTypeDescription")
            End Set
        End Property
#End Region

#Region "Comment"
        ''' <summary>
        ''' Sets the Comment criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetComment(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Comment", DbType.String, value, arithOperator, "Comment" & arithOperator & " " & description, "Comment")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the Comment Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Comment", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "Comment", DbType.String, value, arithOperator, "Comment " & arithOperator & " " & Convert.ToString(value), "Comment")
            End Set
        End Property
#End Region

#Region "ServiceInvoiceDate"
        ''' <summary>
        ''' Sets the ServiceInvoiceDate criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetServiceInvoiceDate(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ServiceInvoiceDate", DbType.DateTime, value, arithOperator, "Service Invoice Date" & arithOperator & " " & description, "ServiceInvoiceDate")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the ServiceInvoiceDate Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ServiceInvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The default passed is Nothing, which is Date.MinValue, while
                ' FromServiceInvoiceDate and ToServiceInvoiceDate default to
                ' Constants.EmptyDateValue. Compare each against its own default when testing
                ' for an unset date.
                Return GetFilterValue(Of Date)(ViewTableName, "ServiceInvoiceDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString of a Date includes the time and follows the current
                ' culture, unlike the ToShortDateString used by the range members.
                SetFilter(ViewTableName, "ServiceInvoiceDate", DbType.DateTime, value, arithOperator, "Service Invoice Date " & arithOperator & " " & Convert.ToString(value), "ServiceInvoiceDate")
            End Set
        End Property

        Public Function HasDynamicServiceInvoiceDate() As Boolean
            ' Only reports whether a dynamic filter is held for ServiceInvoiceDate; the
            ' fixed-date getters in this region do not consult it.
            Return HasDynamicParameter(ViewTableName, "ServiceInvoiceDate")
        End Function

        Public Property ServiceInvoiceDateDynamicParameterTypeID() As String
            Get
                Dim dynParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "ServiceInvoiceDate")
                ' Returns String.Empty rather than Nothing when no dynamic filter is held.
                If dynParam Is Nothing Then
                    Return String.Empty
                Else
                    Return dynParam.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' The dynamic type ID is passed as the filter value, typed DbType.DateTime,
                ' under the parameter name "ServiceInvoiceDate".
                SetDynamicFilter(ViewTableName, "ServiceInvoiceDate", DbType.DateTime, value, "ServiceInvoiceDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both the from and to Fields
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        ''' <remarks></remarks>
        Public Sub SetServiceInvoiceDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both texts use ToShortDateString, so the date format follows the current
            ' culture. Nothing checks that fromDate is on or before toDate; a reversed pair is
            ' passed on as given.
            SetDateRange(ViewTableName, "ServiceInvoiceDate", fromDate, toDate, "Service Invoice Date >= " + fromDate.ToShortDateString, "Service Invoice Date <= " + toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Returns the from area of the ServiceInvoiceDate range
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property FromServiceInvoiceDate() As Date
            Get
                ' Defaults to Constants.EmptyDateValue, not Date.MinValue as the
                ' ServiceInvoiceDate getter does.
                Return GetFilterValue(Of Date)(ViewTableName, "ServiceInvoiceDate", GetFromParameterName("ServiceInvoiceDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed at ">=" whatever the caller intends. The
                ' from-parameter name gives this bound its own name on the shared field, apart
                ' from the "<=" bound written by ToServiceInvoiceDate.
                SetFilter(ViewTableName, "ServiceInvoiceDate", DbType.DateTime, value, ">=", "Service Invoice Date >= " + value.ToShortDateString, GetFromParameterName("ServiceInvoiceDate"))
            End Set
        End Property

        ''' <summary>
        ''' Returns the To area of the ServiceInvoiceDate range
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ToServiceInvoiceDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "ServiceInvoiceDate", GetToParameterName("ServiceInvoiceDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed at "<=". A date carrying a time of day limits the
                ' bound to that moment, not the end of the day.
                SetFilter(ViewTableName, "ServiceInvoiceDate", DbType.DateTime, value, "<=", "Service Invoice Date <= " + value.ToShortDateString, GetToParameterName("ServiceInvoiceDate"))
            End Set
        End Property
#End Region

#Region "DeletedDate"
        ''' <summary>
        ''' Sets the DeletedDate criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetDeletedDate(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, arithOperator, "Deleted Date" & arithOperator & " " & description, "DeletedDate")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the DeletedDate Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The default passed is Nothing, which is Date.MinValue; the range getters
                ' below default to Constants.EmptyDateValue instead.
                Return GetFilterValue(Of Date)(ViewTableName, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, arithOperator, "Deleted Date " & arithOperator & " " & Convert.ToString(value), "DeletedDate")
            End Set
        End Property

        Public Function HasDynamicDeletedDate() As Boolean
            ' Only reports whether a dynamic filter is held for DeletedDate; the fixed-date
            ' getters do not consult it.
            Return HasDynamicParameter(ViewTableName, "DeletedDate")
        End Function

        Public Property DeletedDateDynamicParameterTypeID() As String
            Get
                Dim dynParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DeletedDate")
                ' Returns String.Empty rather than Nothing when no dynamic filter is held.
                If dynParam Is Nothing Then
                    Return String.Empty
                Else
                    Return dynParam.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' The dynamic type ID is passed as the filter value under the parameter name
                ' "DeletedDate".
                SetDynamicFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, "DeletedDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both the from and to Fields
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        ''' <remarks></remarks>
        Public Sub SetDeletedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Texts use ToShortDateString and the current culture. A from date after the to
            ' date is not rejected.
            SetDateRange(ViewTableName, "DeletedDate", fromDate, toDate, "Deleted Date >= " + fromDate.ToShortDateString, "Deleted Date <= " + toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Returns the from area of the DeletedDate range
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property FromDeletedDate() As Date
            Get
                ' Defaults to Constants.EmptyDateValue, not Date.MinValue.
                Return GetFilterValue(Of Date)(ViewTableName, "DeletedDate", GetFromParameterName("DeletedDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always ">=", under the from-parameter name, so it stands apart from the "<="
                ' bound set by ToDeletedDate.
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, ">=", "Deleted Date >= " + value.ToShortDateString, GetFromParameterName("DeletedDate"))
            End Set
        End Property

        ''' <summary>
        ''' Returns the To area of the DeletedDate range
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ToDeletedDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DeletedDate", GetToParameterName("DeletedDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always "<=", under the to-parameter name.
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, "<=", "Deleted Date <= " + value.ToShortDateString, GetToParameterName("DeletedDate"))
            End Set
        End Property
#End Region

#Region "PoNumber"
        ''' <summary>
        ''' Sets the PoNumber criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetPoNumber(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' The field key is "PONumber", not the member's own "PoNumber" spelling, and the
            ' getter and setter below use the same key so they reach one filter. The text
            ' reads "PONumber" followed directly by the operator.
            SetFilter(ViewTableName, "PONumber", DbType.String, value, arithOperator, "PONumber" & arithOperator & " " & description, "PONumber")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the PoNumber Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PONumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PONumber", DbType.String, value, arithOperator, "PONumber " & arithOperator & " " & Convert.ToString(value), "PONumber")
            End Set
        End Property
#End Region

#Region "OrderId"
        '''<summary>
        ''' Sets the OrderId criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        '''</summary>
        Public Sub SetOrderId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The field key is "OrderID", with a capital D, in every member of this region,
            ' unlike "DebtorId" and "SupplierId"; a new member must copy that spelling to
            ' reach the same filter.
            SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
        End Sub

        '''<summary>
        '''The OrderId (primary key) of the Order filter.
        '''</summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Nothing becomes 0 for Int32; read lists through OrderIds, which shares this
                ' field.
                Return GetFilterValue(Of Int32)(ViewTableName, "OrderID", Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), "OrderID")
            End Set
        End Property

        Public Property OrderIds() As List(Of Object)
            Get
                ' A single order id stored through OrderId comes back as a one-element list,
                ' and no filter gives an empty list, never Nothing.
                Dim mask As FilterParameter = GetFilterParameter(ViewTableName, "OrderID")

                If mask Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lst As New List(Of Object)
                    If TypeOf mask.FieldValue Is IList Then
                        ' Copied into a new list; changes to the result do not reach the
                        ' filter until assigned back.
                        For Each obj As Object In (CType(mask.FieldValue, IList))
                            lst.Add(obj)
                        Next
                    Else
                        lst.Add(mask.FieldValue)
                    End If
                    Return lst
                End If
            End Get
            Set(value As List(Of Object))
                ' No criteria text is passed; SetOrderIds builds it from the order codes.
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetOrderIds(values As List(Of Object), codes As List(Of Object))
            Dim criteriaText As String = Nothing
            ' Nothing or an empty codes list leaves the text empty; codes "1001" and "1002"
            ' give "Order = (1001, 1002)". The codes are not matched against values.
            If Not codes Is Nothing Then
                criteriaText = String.Join(", ", codes)
                If Len(criteriaText) > 0 Then
                    criteriaText = "Order = (" & criteriaText & ")"
                End If
            Else
                criteriaText = String.Empty
            End If
            SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", criteriaText, "OrderID")
        End Sub
#End Region

#Region "SupplierId"
        '''<summary>
        ''' Sets the SupplierId criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        '''</summary>
        Public Sub SetSupplierId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub

        '''<summary>
        '''The SupplierId (primary key) of the Supplier filter.
        '''</summary>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Nothing becomes 0 for Int32; read lists through SupplierIds, which shares
                ' this field.
                Return GetFilterValue(Of Int32)(ViewTableName, "SupplierId", Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing when mSysArgs is not set. Each read builds a new Supplier and
        ''' fetches its list again.
        ''' </summary>
        Public ReadOnly Property Supplier_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return (New Supplier(mSysArgs)).FetchListForComboControl()
                End If
            End Get
        End Property

        Public Property SupplierIds() As List(Of Object)
            Get
                ' A single id stored through SupplierId comes back as a one-element list, and
                ' no filter gives an empty list, never Nothing.
                Dim mask As FilterParameter = GetFilterParameter(ViewTableName, "SupplierId")

                If mask Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lst As New List(Of Object)
                    If TypeOf mask.FieldValue Is IList Then
                        ' Copied into a new list; changes to the result do not reach the
                        ' filter until assigned back.
                        For Each obj As Object In (CType(mask.FieldValue, IList))
                            lst.Add(obj)
                        Next
                    Else
                        lst.Add(mask.FieldValue)
                    End If
                    Return lst
                End If
            End Get
            Set(value As List(Of Object))
                ' No criteria text is passed; SetSupplierIds builds it from the supplier
                ' codes.
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim criteriaText As String = Nothing
            ' Nothing or an empty codes list leaves the text empty; codes "S1" and "S2" give
            ' "Supplier = (S1, S2)". The codes are not matched against values.
            If Not codes Is Nothing Then
                criteriaText = String.Join(", ", codes)
                If Len(criteriaText) > 0 Then
                    criteriaText = "Supplier = (" & criteriaText & ")"
                End If
            Else
                criteriaText = String.Empty
            End If
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", criteriaText, "SupplierId")
        End Sub
#End Region

#Region "SupplierCode"
        ''' <summary>
        ''' Sets the SupplierCode criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetSupplierCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, "SupplierCode")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the SupplierCode Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property
#End Region

#Region "SupplierDescription"
        ''' <summary>
        ''' Sets the SupplierDescription criteria where the value is equal to the parameter value
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetSupplierDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, "SupplierDescription")
        End Sub

        ''' <summary>
        ''' Gets or sets the value of the SupplierDescription Filter
        ''' An arithmetic operator is supplied which defaults to "=" if not supplied
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
            End Set
        End Property
#End Region

#Region "ServiceInvoiceStatusId"
        ''' <summary>
        ''' Sets the ServiceInvoiceStatusId criteria where the value is equal to the parameter value
        ''' </summary>
        ''' <param name="value"></param>
        ''' <param name="description"></param>
        ''' <param name="arithOperator"></param>
        ''' <remarks></remarks>
        Public Sub SetServiceInvoiceStatusId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
            ' There is no list form for several statuses.
            SetFilter(ViewTableName, "ServiceInvoiceStatusId", DbType.Int32, value, arithOperator, "Service Invoice Status" & arithOperator & " " & description, "ServiceInvoiceStatusId")
        End Sub

        ''' <summary>
        ''' Returns the value of the ServiceInvoiceStatusId Filter
        ''' </summary>
        ''' <param name="arithOperator">Defaults to ="</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ServiceInvoiceStatusId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' arithOperator plays no part here. Nothing becomes 0 for Int32, so 0 may mean
                ' no status filter.
                Return GetFilterValue(Of Int32)(ViewTableName, "ServiceInvoiceStatusId", Nothing)
            End Get
            Set(ByVal value As Integer)
              SetFilter(ViewTableName, "ServiceInvoiceStatusId", DbType.Int32, value, arithOperator, String.Concat("Service Invoice Status ", arithOperator, " ", Convert.ToString(value)), "ServiceInvoiceStatusId")
            End Set
        End Property
#End Region

#End Region
    End Class
#End Region

End Class
