' Holds the filter criteria for the credit/debit pallet report. Each property or Set method turns
' one report field into a filter entry kept by the FilterArguments base, keyed by ViewTableName
' and a field name such as "VarietyId" or "CreditDebitDate". Writers pass SetFilter, SetDateRange
' or SetDynamicFilter a DbType, an operator, a readable description and a parameter name. Readers
' use GetFilterValue or GetFilterParameter with the same table and field strings, so a getter sees
' what a setter stored only while both use the same key. Lookup fields come in groups of Id, Ids,
' Code, Description and a _DataSource that needs mSysArgs before it returns rows.
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.Xml.Serialization
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Torvovia.Interfaces.Attributes
Imports System.Data.OleDb
Imports DorleZa.BusinessObjects.calorieking
Imports DorleZa.Models.MYOB
Imports System.ComponentModel
Imports DorleZa.BusinessObjects.MYOB
Imports System.Web

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Credit Debit Pallet Report (Main)"

    Partial Public Class CreditDebitPalletReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Asks the base class whether a dynamic parameter is registered under the
        ''' "CreditDebitDate" key of this view, the same field key that the fixed from/to date
        ''' members below read and write.
        ''' </summary>
        Public Function HasDynamicCreditDebitDate() As Boolean
            Return MyBase.HasDynamicParameter(ViewTableName, "CreditDebitDate")
        End Function

        Public Property CreditDebitDateDynamicParameterTypeID() As String
            Get
                ' Looks up the dynamic entry with the same table and field strings that
                ' HasDynamicCreditDebitDate tests, so the two stay consistent.
                Dim aDynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "CreditDebitDate")

                ' With no dynamic entry the getter yields String.Empty rather than Nothing, so
                ' callers can compare against an empty string directly.
                If aDynamicFilterParameter Is Nothing Then Return String.Empty

                Return aDynamicFilterParameter.DynamicParameterTypeID

            End Get

            Set(ByVal value As String)

                ' Registers the dynamic filter as DbType.DateTime with "CreditDebitDate" as its
                ' parameter name; the value assigned here is the dynamic parameter type ID, not a
                ' date.
                SetDynamicFilter(ViewTableName, "CreditDebitDate", DbType.DateTime, value, "CreditDebitDate")

            End Set
        End Property

        Public Sub SetCreditDebitDateDateRange(fromDate As Date, toDate As Date)

            ' Sets both bounds in one call. Each description is built with ToShortDateString, so
            ' its text follows the current culture's short date format. fromDate and toDate
            ' themselves are passed as Date values, with no formatting applied here.
            SetDateRange(ViewTableName,
                         "CreditDebitDate",
                         fromDate,
                         toDate,
                         "Credit Debit Date >= " & fromDate.ToShortDateString,
                         "Credit Debit Date <= " & toDate.ToShortDateString)

        End Sub

        Public Property FromCreditDebitDate() As Date
            Get
                ' Both bounds share the one "CreditDebitDate" field. GetFromParameterName and
                ' GetToParameterName give each bound its own parameter name, which lets the lower
                ' and upper values be read and written separately. EmptyDateValue is the fallback
                ' passed for an unset bound.
                Return GetFilterValue(Of Date)(ViewTableName, "CreditDebitDate", GetFromParameterName("CreditDebitDate"), EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Writes the lower bound with ">=" under the from parameter name. Its description
                ' has the same shape SetCreditDebitDateDateRange builds for its first bound.
                SetFilter(ViewTableName, "CreditDebitDate", DbType.DateTime, value, ">=", "Credit Debit Date >= " & value.ToShortDateString, GetFromParameterName("CreditDebitDate"))
            End Set
        End Property

        Public Property ToCreditDebitDate() As Date
            Get
                ' Reads the upper bound by its to parameter name on the same field, with
                ' EmptyDateValue as the fallback.
                Return GetFilterValue(Of Date)(ViewTableName, "CreditDebitDate", GetToParameterName("CreditDebitDate"), EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Mirrors the from setter, using "<=" and the to parameter name, so the two bounds
                ' sit side by side on one field.
                SetFilter(ViewTableName, "CreditDebitDate", DbType.DateTime, value, "<=", "Credit Debit Date <= " & value.ToShortDateString, GetToParameterName("CreditDebitDate"))
            End Set
        End Property

        ''' <summary>
        ''' Takes a separate description so the criteria text can show a readable label instead of
        ''' the raw value. The text is "Credit Debit Type", then the operator, a space and the
        ''' label. For example, value "A1" with description "First" and the default "=" gives
        ''' "Credit Debit Type= First".
        ''' </summary>
        Public Sub SetCreditDebitType(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "CreditDebitType", DbType.AnsiString, value, arithOperator, "Credit Debit Type" & arithOperator & " " & description, "CreditDebitType")

        End Sub

        ''' <summary>
        ''' arithOperator makes this a parameterised property: a caller writes
        ''' CreditDebitType("&lt;&gt;") = value to store a different operator. The getter ignores
        ''' the argument and passes String.Empty as its fallback.
        ''' </summary>
        Public Property CreditDebitType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CreditDebitType", String.Empty)
            End Get
            Set(ByVal value As String)
                ' With no label available, the description shows the value itself through
                ' Convert.ToString, and a space sits on each side of the operator.
                SetFilter(ViewTableName, "CreditDebitType", DbType.AnsiString, value, arithOperator, "Credit Debit Type " & arithOperator & " " & Convert.ToString(value), "CreditDebitType")
            End Set
        End Property

        Public Sub SetPalletNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

            ' Pallet numbers are filtered as DbType.AnsiString, the non-Unicode string type, like
            ' every code and description field in this class.
            SetFilter(ViewTableName, "PalletNumber", DbType.AnsiString, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")

        End Sub

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Passes String.Empty as the fallback, so callers can test for an empty string to
                ' tell whether a pallet filter is set.
                Return GetFilterValue(Of String)(ViewTableName, "PalletNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PalletNumber", DbType.AnsiString, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
            End Set
        End Property

        ''' <summary>
        ''' Integer IDs use DbType.Int32. The description carries the caller's label instead of the
        ''' number, so SetVarietyId(12, "Label", "&gt;=") stores 12 with "&gt;=" and the description
        ''' "Variety&gt;= Label".
        ''' </summary>
        Public Sub SetVarietyId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")

        End Sub

        ''' <summary>
        ''' Shares the "VarietyId" key with VarietyIds and SetVarietyIds, so all three address one
        ''' filter entry. Use VarietyIds when the entry may hold several varieties.
        ''' </summary>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' 0 is the fallback passed for an unset variety, so callers treat 0 as "no variety
                ' selected".
                Return GetFilterValue(Of Int32)(ViewTableName, "VarietyId", 0)
            End Get
            Set(ByVal value As Int32)
                ' The description comes from Convert.ToString on the number, e.g. VarietyId(">=")
                ' = 12 gives "Variety >= 12".
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
            End Set
        End Property

        Public ReadOnly Property Variety_DataSource As DataTable
            Get

                ' Returns Nothing while mSysArgs is unset, so a combo bound before the system
                ' arguments are assigned gets no data source and Variety is never constructed
                ' without them.
                If mSysArgs Is Nothing Then Return Nothing

                ' Builds a new Variety and calls FetchListForComboControl on every read. Nothing
                ' is cached here, so each control bound to this property triggers its own fetch.
                Return New Variety(mSysArgs).FetchListForComboControl

            End Get
        End Property

        Public Property VarietyIds() As List(Of Object)
            Get

                ' Turns whatever the "VarietyId" entry holds into a fresh list. No entry gives an
                ' empty list, and a list value is copied item by item. Any other value becomes a
                ' one-element list, so a stored FieldValue of 7 comes back as {7}.
                Dim aFilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "VarietyId")

                If aFilterParameter Is Nothing Then Return New List(Of Object)
                ' Returning a new list means callers can add to or clear the result without
                ' touching the stored filter value.
                Dim mValues As List(Of Object) = New List(Of Object)

                ' TypeOf ... Is IList is False for Nothing and for a String, so both take the
                ' single-value branch. An entry whose FieldValue is Nothing therefore yields a
                ' list holding one Nothing.
                If TypeOf (aFilterParameter.FieldValue) Is IList Then
                    For Each mValue In (TryCast(aFilterParameter.FieldValue, IList))
                        mValues.Add(mValue)
                    Next
                Else
                    mValues.Add(aFilterParameter.FieldValue)
                End If

                Return mValues

            End Get
            Set(value As List(Of Object))

                ' Stores the whole list with "=" but no description or parameter name arguments.
                ' SetVarietyIds also supplies readable description text and the "VarietyId"
                ' parameter name.
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")

            End Set
        End Property

        ''' <summary>
        ''' Stores a multi-select variety filter where values are the IDs that filter and codes only
        ''' feed the description text.
        ''' </summary>
        Public Overloads Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))

            Dim aValue As String = Nothing

            ' Codes {"A", "B"} give the description "Variety = (A, B)". An empty codes list joins
            ' to "", and Len 0 skips the prefix, so the description stays empty, the same result
            ' as when codes is Nothing.
            If codes IsNot Nothing Then
                aValue = String.Join(", ", codes)
                If Len(aValue) > 0 Then aValue = "Variety = (" & aValue & ")"
            Else
                aValue = String.Empty
            End If

            ' The values list is passed as one filter value with DbType.Int32, and the VarietyIds
            ' getter later reads it back element by element.
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", aValue, "VarietyId")

        End Sub

        Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")

        End Sub

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Code filters use the stored operator in both value and description, e.g.
                ' VarietyCode("<>") = "X" gives "Variety Code <> X".
                SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        Public Sub SetVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")

        End Sub

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Description filters fall back to String.Empty like the code filters, so an unset
                ' description and an empty-string filter look the same to callers.
                Return GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
            End Set
        End Property

        Public Sub SetProductSizeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")

        End Sub

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The ProductSize fields repeat the variety pattern on their own field keys, so a
                ' product-size filter never collides with a variety filter of the same value.
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property

        Public Sub SetProductSizeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")

        End Sub

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' 0 is the fallback for an unset size. ProductSizeIds reads the same
                ' "ProductSizeId" entry when several sizes are selected.
                Return GetFilterValue(Of Int32)(ViewTableName, "ProductSizeId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), "ProductSizeId")
            End Set
        End Property

        Public ReadOnly Property ProductSize_DataSource As DataTable
            Get

                ' Same mSysArgs guard as the other data sources: no system arguments, no
                ' ProductSize object and no rows.
                If mSysArgs Is Nothing Then Return Nothing

                Return New ProductSize(mSysArgs).FetchListForComboControl

            End Get
        End Property

        Public Property ProductSizeIds() As List(Of Object)
            Get

                ' Normalises the "ProductSizeId" entry exactly as VarietyIds does: no entry gives
                ' an empty list, a list is copied, and any other value is wrapped.
                Dim aFilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "ProductSizeId")

                If aFilterParameter Is Nothing Then Return New List(Of Object)
                Dim mValues As List(Of Object) = New List(Of Object)

                If TypeOf (aFilterParameter.FieldValue) Is IList Then
                    For Each mValue In (TryCast(aFilterParameter.FieldValue, IList))
                        mValues.Add(mValue)
                    Next
                Else
                    mValues.Add(aFilterParameter.FieldValue)
                End If

                Return mValues

            End Get
            Set(value As List(Of Object))

                ' Like the VarietyIds setter, this passes no description, so only
                ' SetProductSizeIds yields readable criteria text.
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, "=")

            End Set
        End Property

        Public Overloads Sub SetProductSizeIds(values As List(Of Object), codes As List(Of Object))

            Dim aValue As String = Nothing

            ' Codes {"S", "M"} produce "Product Size = (S, M)", while Nothing or an empty list
            ' leaves the description empty.
            If codes IsNot Nothing Then
                aValue = String.Join(", ", codes)
                If Len(aValue) > 0 Then aValue = "Product Size = (" & aValue & ")"
            Else
                aValue = String.Empty
            End If

            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=", aValue, "ProductSizeId")

        End Sub

        Public Sub SetProductSizeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description" & arithOperator & " " & description, "ProductSizeDescription")

        End Sub

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
            End Set
        End Property

        Public Sub SetGradeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")

        End Sub

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Grade follows the same Id, Ids, Code and Description pattern, with 0 as the
                ' fallback for an unset grade.
                Return GetFilterValue(Of Int32)(ViewTableName, "GradeId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
            End Set
        End Property

        Public ReadOnly Property Grade_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing

                ' Each read builds a new Grade from mSysArgs and fetches its combo list again.
                Return New Grade(mSysArgs).FetchListForComboControl

            End Get
        End Property

        Public Property GradeIds() As List(Of Object)
            Get

                ' Reads the "GradeId" entry that GradeId and SetGradeIds also write, wrapping a
                ' single value in a list.
                Dim aFilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "GradeId")

                If aFilterParameter Is Nothing Then Return New List(Of Object)
                Dim mValues As List(Of Object) = New List(Of Object)

                If TypeOf (aFilterParameter.FieldValue) Is IList Then
                    For Each mValue In (TryCast(aFilterParameter.FieldValue, IList))
                        mValues.Add(mValue)
                    Next
                Else
                    mValues.Add(aFilterParameter.FieldValue)
                End If

                Return mValues

            End Get
            Set(value As List(Of Object))

                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")

            End Set
        End Property

        Public Overloads Sub SetGradeIds(values As List(Of Object), codes As List(Of Object))

            Dim aValue As String = Nothing

            ' Codes {"A"} give "Grade = (A)". The IDs in values are what filter, and the codes
            ' appear only in the description.
            If codes IsNot Nothing Then
                aValue = String.Join(", ", codes)
                If Len(aValue) > 0 Then aValue = "Grade = (" & aValue & ")"
            Else
                aValue = String.Empty
            End If

            SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", aValue, "GradeId")

        End Sub

        Public Sub SetGradeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")

        End Sub

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property

        Public Sub SetGradeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description" & arithOperator & " " & description, "GradeDescription")

        End Sub

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), "GradeDescription")
            End Set
        End Property

        Public Sub SetProductId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")

        End Sub

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Product IDs fall back to 0 when unset. ProductIds reads the same "ProductId"
                ' entry as a list.
                Return GetFilterValue(Of Int32)(ViewTableName, "ProductId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
            End Set
        End Property

        Public ReadOnly Property Product_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing

                ' Returns Nothing until mSysArgs is assigned, then fetches a new product combo
                ' list on each read.
                Return New Product(mSysArgs).FetchListForComboControl

            End Get
        End Property

        Public Property ProductIds() As List(Of Object)
            Get

                ' Same normalisation as the other Ids getters, applied to the "ProductId" entry.
                Dim aFilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "ProductId")

                If aFilterParameter Is Nothing Then Return New List(Of Object)
                Dim mValues As List(Of Object) = New List(Of Object)

                If TypeOf (aFilterParameter.FieldValue) Is IList Then
                    For Each mValue In (TryCast(aFilterParameter.FieldValue, IList))
                        mValues.Add(mValue)
                    Next
                Else
                    mValues.Add(aFilterParameter.FieldValue)
                End If

                Return mValues

            End Get
            Set(value As List(Of Object))

                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")

            End Set
        End Property

        Public Overloads Sub SetProductIds(values As List(Of Object), codes As List(Of Object))

            Dim aValue As String = Nothing

            ' Codes {"P1", "P2"} give "Product = (P1, P2)". Nothing or an empty codes list leaves
            ' the description empty while values still set the filter.
            If codes IsNot Nothing Then
                aValue = String.Join(", ", codes)
                If Len(aValue) > 0 Then aValue = "Product = (" & aValue & ")"
            Else
                aValue = String.Empty
            End If

            SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", aValue, "ProductId")

        End Sub

        Public Sub SetProductCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "ProductCode", DbType.AnsiString, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")

        End Sub

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductCode", DbType.AnsiString, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property

        Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")

        End Sub

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        Public Sub SetHandlingUnitId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")

        End Sub

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Handling units repeat the lookup pattern, with 0 as the fallback for an unset
                ' ID.
                Return GetFilterValue(Of Int32)(ViewTableName, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), "HandlingUnitId")
            End Set
        End Property

        Public ReadOnly Property HandlingUnit_DataSource As DataTable
            Get

                If mSysArgs Is Nothing Then Return Nothing

                ' Guarded by mSysArgs like the other data sources; each read creates a
                ' HandlingUnit and fetches its list again.
                Return New HandlingUnit(mSysArgs).FetchListForComboControl

            End Get
        End Property

        Public Property HandlingUnitIds() As List(Of Object)
            Get

                ' Reads the "HandlingUnitId" entry and always returns a list: empty, copied or
                ' holding the single stored value.
                Dim aFilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "HandlingUnitId")

                If aFilterParameter Is Nothing Then Return New List(Of Object)
                Dim mValues As List(Of Object) = New List(Of Object)

                If TypeOf (aFilterParameter.FieldValue) Is IList Then
                    For Each mValue In (TryCast(aFilterParameter.FieldValue, IList))
                        mValues.Add(mValue)
                    Next
                Else
                    mValues.Add(aFilterParameter.FieldValue)
                End If

                Return mValues

            End Get
            Set(value As List(Of Object))

                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, "=")

            End Set
        End Property

        Public Overloads Sub SetHandlingUnitIds(values As List(Of Object), codes As List(Of Object))

            Dim aValue As String = Nothing

            ' Codes {"H1", "H2"} give "Handling Unit = (H1, H2)". An empty codes list joins to ""
            ' and the prefix is skipped.
            If codes IsNot Nothing Then
                aValue = String.Join(", ", codes)
                If Len(aValue) > 0 Then aValue = "Handling Unit = (" & aValue & ")"
            Else
                aValue = String.Empty
            End If

            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=", aValue, "HandlingUnitId")

        End Sub

        Public Sub SetHandlingUnitCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")

        End Sub

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property

        Public Sub SetHandlingUnitDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, "HandlingUnitDescription")

        End Sub

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "HandlingUnitDescription")
            End Set
        End Property

        Public Sub SetRate(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")

            ' Rate is filtered as DbType.Decimal. Its description uses the caller's label rather
            ' than the number.
            SetFilter(ViewTableName, "Rate", DbType.Decimal, value, arithOperator, "Rate" & arithOperator & " " & description, "Rate")

        End Sub

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' 0D is the Decimal fallback, so an unset rate and a rate filter of zero read back
                ' the same.
                Return GetFilterValue(Of Decimal)(ViewTableName, "Rate", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString formats the Decimal with the current culture, so 2.5 can appear
                ' as "2,5" in the description under some cultures.
                SetFilter(ViewTableName, "Rate", DbType.Decimal, value, arithOperator, "Rate " & arithOperator & " " & Convert.ToString(value), "Rate")
            End Set
        End Property

        Public Sub SetQuantity(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")

            ' Quantity is a plain Int32 comparison field with no list or data-source companion, so
            ' only one quantity value and operator is held at a time.
            SetFilter(ViewTableName, "Quantity", DbType.Int32, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")

        End Sub

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' 0 is the fallback for an unset quantity, matching the other integer filters.
                Return GetFilterValue(Of Int32)(ViewTableName, "Quantity", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "Quantity", DbType.Int32, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
            End Set
        End Property

        Public Sub SetCustomerId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")

            ' The field key and parameter name here are the literal "CustomerID", the same string
            ' the CustomerId getter reads.
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")

        End Sub

        ''' <summary>
        ''' SetCustomerId also sets this filter, with a description. arithOperator is
        ''' not used by the getter, which returns 0 when unset.
        ''' </summary>
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "CustomerID", 0)
            End Get
            Set(ByVal value As Integer)
                ' Takes the field key and parameter name from FieldNames.CustomerId instead of a
                ' string literal, and builds the description from the raw number, e.g. "Customer =
                ' 42".
                SetFilter(ViewTableName, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerId)
            End Set
        End Property

    End Class

#End Region

End Class
