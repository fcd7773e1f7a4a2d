' Builds the filter criteria for a payment account summary report, keyed to the view named by
' ViewTableName. Every property and Set method passes a view name and a column name to the
' inherited SetFilter, GetFilterValue and GetFilterParameter, so the single-value, list and Set
' forms of one entity all address the same key. Single-value properties take a caller-chosen
' operator. The plural Ids properties store a whole list with "=". The Set...Ids methods also turn
' a list of codes into a caption such as "Grade = (A, B)". The two _DataSource properties supply
' combo lists, and they need mSysArgs to be set first.
Imports Torvovia.Core

Partial Public Class ReportDataFactory

    Partial Public Class PaymentAccountSummaryCriteriaArguments
        Inherits FilterArguments
        ''' <summary>
        ''' Shadows hides any inherited member of this name, so each filter in this class is stored
        ''' and read under this view name, which every member passes as its first argument.
        ''' </summary>
        Public Shadows Const ViewTableName As String = "vw_PaymentAccountSummary"
        ''' <summary>
        ''' Reads the PaymentAccountId filter back as a list, whatever shape it was stored in. No
        ''' filter gives an empty list, and a stored list {3, 5} comes back as a new {3, 5}. A
        ''' single stored value such as 12 comes back as {12}. The result is always a fresh list, so
        ''' adding to it does not alter the stored filter.
        ''' </summary>
        Public Property PaymentAccountIds As List(Of Object)
            Get
                Dim paramObject As FilterParameter = GetFilterParameter(ViewTableName, "PaymentAccountId")

                If (paramObject Is Nothing) Then Return New List(Of Object)

                Dim returnList As New List(Of Object)

                ' Only an IList value is enumerated. Any other FieldValue, including Nothing, is
                ' added as one element, so a filter holding Nothing reads back as a one-item list
                ' {Nothing}, not an empty one.
                If (TypeOf paramObject.FieldValue Is IList) Then
                    For Each v As Object In paramObject.FieldValue
                        returnList.Add(v)
                    Next
                Else
                    returnList.Add(paramObject.FieldValue)
                End If

                Return returnList
            End Get
            Set(value As List(Of Object))
                ' Stores the whole list as one Int32 filter with "=" but passes no caption or
                ' name. SetPaymentAccountIds is the form that also produces readable text.
                SetFilter(ViewTableName, "PaymentAccountId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Writes the same PaymentAccountId key as the property and also builds a caption from
        ''' codes. The codes are display text only, and nothing checks that they match values in
        ''' count or order. Example: codes {"A1", "B2"} give "Payment Account = (A1, B2)". If codes
        ''' is Nothing the caption is empty, but values is still applied.
        ''' </summary>
        Public Sub SetPaymentAccountIds(values As List(Of Object), codes As List(Of Object))

            Dim strEntityCodes As String

            If codes IsNot Nothing Then

                strEntityCodes = String.Join(", ", codes)

                ' An empty codes list joins to an empty string, and so does a list whose only
                ' element is empty. In that case the wrapper is skipped, so no "Payment Account =
                ' ()" caption is produced.
                If Len(strEntityCodes) > 0 Then
                    strEntityCodes = "Payment Account = (" & strEntityCodes & ")"
                End If
            Else
                strEntityCodes = String.Empty
            End If

            SetFilter(ViewTableName, "PaymentAccountId", DbType.Int32, values, "=", strEntityCodes, "PaymentAccountId")

        End Sub


        ''' <summary>
        ''' Filters on the code but takes the caption text separately. The caption has no space
        ''' before the operator: value "PA01", description "Main" and operator "=" give "Payment
        ''' Account Code= Main". The property setter would give "Payment Account Code = PA01"
        ''' instead.
        ''' </summary>
        Public Sub SetPaymentAccountCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentAccountCode", DbType.AnsiString, value, arithOperator, "Payment Account Code" & arithOperator & " " & description, NameOf(PaymentAccountCode))
        End Sub

        ''' <summary>
        ''' A parameterised property. The getter ignores arithOperator and returns the stored code,
        ''' or String.Empty when none is set. The setter applies the operator:
        ''' PaymentAccountCode("&lt;&gt;") = "X" stores a "&lt;&gt;" filter captioned "Payment
        ''' Account Code &lt;&gt; X".
        ''' </summary>
        Public Property PaymentAccountCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PaymentAccountCode", String.Empty)
            End Get
            Set(value As String)
                ' The & operator treats a Nothing value as empty text, so the caption still forms,
                ' as "Payment Account Code = ".
                SetFilter(ViewTableName, "PaymentAccountCode", DbType.AnsiString, value, arithOperator, "Payment Account Code " & arithOperator & " " & Convert.ToString(value), NameOf(PaymentAccountCode))
            End Set
        End Property

        ''' <summary>
        ''' Follows the same pattern for the description column. The value argument is filtered on,
        ''' and the description argument only feeds the caption.
        ''' </summary>
        Public Sub SetPaymentAccountDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentAccountDescription", DbType.AnsiString, value, arithOperator, "Payment Account Description" & arithOperator & " " & description, NameOf(PaymentAccountDescription))
        End Sub

        Public Property PaymentAccountDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PaymentAccountDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PaymentAccountDescription", DbType.AnsiString, value, arithOperator, "Payment Account Description " & arithOperator & " " & Convert.ToString(value), NameOf(PaymentAccountDescription))
            End Set
        End Property

        ''' <summary>
        ''' Filters on the numeric pack type id while the caption shows the caller's text. For
        ''' example, value 4, description "Carton" and "=" give "Pack Type= Carton".
        ''' </summary>
        Public Sub SetPackTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, arithOperator, "Pack Type" & arithOperator & " " & description, NameOf(PackTypeId))
        End Sub

        Public Property PackTypeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no PackTypeId filter exists, so through this getter a filter on
                ' id 0 cannot be told apart from no filter.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, arithOperator, "Pack Type " & arithOperator & " " & Convert.ToString(value), NameOf(PackTypeId))
            End Set
        End Property

        ''' <summary>
        ''' Shares the "PackTypeId" key with PackTypeId and SetPackTypeIds. A single id stored
        ''' through PackTypeId, say 4, therefore reads back here as {4}. The getter follows the same
        ''' no-filter, list and single-value rules as PaymentAccountIds.
        ''' </summary>
        Public Property PackTypeIds As List(Of Object)
            Get
                Dim paramObject As FilterParameter = GetFilterParameter(ViewTableName, "PackTypeId")

                If (paramObject Is Nothing) Then Return New List(Of Object)

                Dim returnList As New List(Of Object)

                If (TypeOf paramObject.FieldValue Is IList) Then
                    For Each v As Object In paramObject.FieldValue
                        returnList.Add(v)
                    Next
                Else
                    returnList.Add(paramObject.FieldValue)
                End If

                Return returnList
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds the caption the same way as SetPaymentAccountIds. For example, codes {"CTN",
        ''' "BIN"} give "Pack Type = (CTN, BIN)", and Nothing or an empty list gives no caption.
        ''' </summary>
        Public Sub SetPackTypeIds(values As List(Of Object), codes As List(Of Object))

            Dim strEntityCodes As String

            If codes IsNot Nothing Then

                strEntityCodes = String.Join(", ", codes)

                If Len(strEntityCodes) > 0 Then
                    strEntityCodes = "Pack Type = (" & strEntityCodes & ")"
                End If
            Else
                strEntityCodes = String.Empty
            End If

            ' NameOf(PackTypeId) evaluates to "PackTypeId", the same text as the column name.
            ' Renaming the property would change this argument but not the column string.
            SetFilter(ViewTableName, "PackTypeId", DbType.Int32, values, "=", strEntityCodes, NameOf(PackTypeId))

        End Sub


        ''' <summary>
        ''' Code and description filters are passed as DbType.AnsiString, a non-Unicode text
        ''' parameter, together with whatever operator the caller gives.
        ''' </summary>
        Public Sub SetPackTypeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackTypeCode", DbType.AnsiString, value, arithOperator, "Pack Type Code" & arithOperator & " " & description, NameOf(PackTypeCode))
        End Sub

        Public Property PackTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackTypeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackTypeCode", DbType.AnsiString, value, arithOperator, "Pack Type Code " & arithOperator & " " & Convert.ToString(value), NameOf(PackTypeCode))
            End Set
        End Property

        Public Sub SetPackTypeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackTypeDescription", DbType.AnsiString, value, arithOperator, "Pack Type Description" & arithOperator & " " & description, NameOf(PackTypeDescription))
        End Sub

        ''' <summary>
        ''' The getter returns String.Empty when unset, so an empty-string filter and no filter look
        ''' the same here.
        ''' </summary>
        Public Property PackTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackTypeDescription", DbType.AnsiString, value, arithOperator, "Pack Type Description " & arithOperator & " " & Convert.ToString(value), NameOf(PackTypeDescription))
            End Set
        End Property

        ''' <summary>
        ''' Filters on the numeric grade id. The caption uses the caller's description, for example
        ''' "Grade= Class 1" for value 2 with "=".
        ''' </summary>
        Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, NameOf(GradeId))
        End Sub

        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Defaults to 0 when no GradeId filter is set, as with the other id getters in
                ' this class.
                Return GetFilterValue(Of Integer)(ViewTableName, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), NameOf(GradeId))
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Otherwise each read builds a new Grade and calls
        ''' FetchListForComboControl, and nothing here caches the table, so every access fetches
        ''' again.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then Return Nothing

                Return (New Grade(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Reads the shared "GradeId" key as a list. A scalar set through GradeId becomes a
        ''' one-item list, and no filter gives an empty list.
        ''' </summary>
        Public Property GradeIds As List(Of Object)
            Get
                Dim paramObject As FilterParameter = GetFilterParameter(ViewTableName, "GradeId")

                If (paramObject Is Nothing) Then Return New List(Of Object)

                Dim returnList As New List(Of Object)

                If (TypeOf paramObject.FieldValue Is IList) Then
                    For Each v As Object In paramObject.FieldValue
                        returnList.Add(v)
                    Next
                Else
                    returnList.Add(paramObject.FieldValue)
                End If

                Return returnList
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Example: values {2, 3} with codes {"A", "B"} store an Int32 "=" filter on the list {2,
        ''' 3}, captioned "Grade = (A, B)".
        ''' </summary>
        Public Sub SetGradeIds(values As List(Of Object), codes As List(Of Object))

            Dim strEntityCodes As String

            If codes IsNot Nothing Then

                strEntityCodes = String.Join(", ", codes)

                If Len(strEntityCodes) > 0 Then
                    strEntityCodes = "Grade = (" & strEntityCodes & ")"
                End If
            Else
                strEntityCodes = String.Empty
            End If

            SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", strEntityCodes, NameOf(GradeId))

        End Sub


        ''' <summary>
        ''' The caption is built from description, not value, so the text shown can differ from the
        ''' code actually filtered on.
        ''' </summary>
        Public Sub SetGradeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code" & arithOperator & " " & description, NameOf(GradeCode))
        End Sub

        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), NameOf(GradeCode))
            End Set
        End Property

        Public Sub SetGradeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description" & arithOperator & " " & description, NameOf(GradeDescription))
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator, and the setter uses it both in the filter and in the
        ''' caption "Grade Description &lt;op&gt; &lt;value&gt;".
        ''' </summary>
        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), NameOf(GradeDescription))
            End Set
        End Property

        ''' <summary>
        ''' Filters on the numeric product size id, captioned with the caller's description.
        ''' </summary>
        Public Sub SetProductSizeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, NameOf(ProductSizeId))
        End Sub

        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no ProductSizeId filter exists.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), NameOf(ProductSizeId))
            End Set
        End Property

        ''' <summary>
        ''' Uses the same "ProductSizeId" key as ProductSizeId and SetProductSizeIds, and the same
        ''' list normalisation as PaymentAccountIds.
        ''' </summary>
        Public Property ProductSizeIds As List(Of Object)
            Get
                Dim paramObject As FilterParameter = GetFilterParameter(ViewTableName, "ProductSizeId")

                If (paramObject Is Nothing) Then Return New List(Of Object)

                Dim returnList As New List(Of Object)

                If (TypeOf paramObject.FieldValue Is IList) Then
                    For Each v As Object In paramObject.FieldValue
                        returnList.Add(v)
                    Next
                Else
                    returnList.Add(paramObject.FieldValue)
                End If

                Return returnList
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' When codes is Nothing the caption is empty, but values is still stored under
        ''' ProductSizeId with "=".
        ''' </summary>
        Public Sub SetProductSizeIds(values As List(Of Object), codes As List(Of Object))

            Dim strEntityCodes As String

            If codes IsNot Nothing Then

                strEntityCodes = String.Join(", ", codes)

                If Len(strEntityCodes) > 0 Then
                    strEntityCodes = "Product Size = (" & strEntityCodes & ")"
                End If
            Else
                strEntityCodes = String.Empty
            End If

            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=", strEntityCodes, NameOf(ProductSizeId))

        End Sub


        ''' <summary>
        ''' Takes the caption text separately from the filtered code. Note there is no space before
        ''' the operator in "Product Size Code".
        ''' </summary>
        Public Sub SetProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code" & arithOperator & " " & description, NameOf(ProductSizeCode))
        End Sub

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), NameOf(ProductSizeCode))
            End Set
        End Property

        Public Sub SetProductSizeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description" & arithOperator & " " & description, NameOf(ProductSizeDescription))
        End Sub

        ''' <summary>
        ''' The getter returns String.Empty when unset. The setter captions with the value itself.
        ''' </summary>
        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), NameOf(ProductSizeDescription))
            End Set
        End Property

        ''' <summary>
        ''' Filters on the numeric handling unit id, captioned with the caller's description, for
        ''' example "Handling Unit= Pallet".
        ''' </summary>
        Public Sub SetHandlingUnitId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, NameOf(HandlingUnitId))
        End Sub

        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no HandlingUnitId filter exists.
                Return GetFilterValue(Of Integer)(ViewTableName, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), NameOf(HandlingUnitId))
            End Set
        End Property

        ''' <summary>
        ''' Same contract as Grade_DataSource. It returns Nothing without mSysArgs and otherwise
        ''' fetches a new HandlingUnit combo list on every read.
        ''' </summary>
        Public ReadOnly Property HandlingUnit_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then Return Nothing

                Return (New HandlingUnit(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Reads the "HandlingUnitId" key as a list. If no filter exists it returns an empty list,
        ''' never Nothing.
        ''' </summary>
        Public Property HandlingUnitIds As List(Of Object)
            Get
                Dim paramObject As FilterParameter = GetFilterParameter(ViewTableName, "HandlingUnitId")

                If (paramObject Is Nothing) Then Return New List(Of Object)

                Dim returnList As New List(Of Object)

                If (TypeOf paramObject.FieldValue Is IList) Then
                    For Each v As Object In paramObject.FieldValue
                        returnList.Add(v)
                    Next
                Else
                    returnList.Add(paramObject.FieldValue)
                End If

                Return returnList
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Example: codes {"PAL"} give the caption "Handling Unit = (PAL)". An empty list or
        ''' Nothing gives no caption.
        ''' </summary>
        Public Sub SetHandlingUnitIds(values As List(Of Object), codes As List(Of Object))

            Dim strEntityCodes As String

            If codes IsNot Nothing Then

                strEntityCodes = String.Join(", ", codes)

                If Len(strEntityCodes) > 0 Then
                    strEntityCodes = "Handling Unit = (" & strEntityCodes & ")"
                End If
            Else
                strEntityCodes = String.Empty
            End If

            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=", strEntityCodes, NameOf(HandlingUnitId))

        End Sub


        ''' <summary>
        ''' Takes the caption text separately from the filtered code.
        ''' </summary>
        Public Sub SetHandlingUnitCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, NameOf(HandlingUnitCode))
        End Sub

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), NameOf(HandlingUnitCode))
            End Set
        End Property

        Public Sub SetHandlingUnitDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, NameOf(HandlingUnitDescription))
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator. The setter uses it in both the filter and the caption.
        ''' </summary>
        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), NameOf(HandlingUnitDescription))
            End Set
        End Property

        Public Sub SetBrandId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' Every Brand member spells the column and name as the literal "BrandID".
            ' NameOf(BrandId) would give "BrandId" instead, so keep the literals identical across
            ' these members so that they address one key.
            SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand" & arithOperator & " " & description, "BrandID")
        End Sub

        Public Property BrandId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no BrandID filter is set.
                Return GetFilterValue(Of Integer)(ViewTableName, "BrandID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand " & arithOperator & " " & Convert.ToString(value), "BrandID")
            End Set
        End Property

        ''' <summary>
        ''' Lists whatever is stored under "BrandID". A single id set through BrandId reads back as
        ''' a one-item list.
        ''' </summary>
        Public Property BrandIds As List(Of Object)
            Get
                Dim paramObject As FilterParameter = GetFilterParameter(ViewTableName, "BrandID")

                If (paramObject Is Nothing) Then Return New List(Of Object)

                Dim returnList As New List(Of Object)

                If (TypeOf paramObject.FieldValue Is IList) Then
                    For Each v As Object In paramObject.FieldValue
                        returnList.Add(v)
                    Next
                Else
                    returnList.Add(paramObject.FieldValue)
                End If

                Return returnList
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "BrandID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Example: codes {"X", "Y"} give "Brand = (X, Y)". The name argument is the same "BrandID"
        ''' literal used by the other Brand members.
        ''' </summary>
        Public Sub SetBrandIds(values As List(Of Object), codes As List(Of Object))

            Dim strEntityCodes As String

            If codes IsNot Nothing Then

                strEntityCodes = String.Join(", ", codes)

                If Len(strEntityCodes) > 0 Then
                    strEntityCodes = "Brand = (" & strEntityCodes & ")"
                End If
            Else
                strEntityCodes = String.Empty
            End If

            SetFilter(ViewTableName, "BrandID", DbType.Int32, values, "=", strEntityCodes, "BrandID")

        End Sub


        ''' <summary>
        ''' Unlike the Brand id members, this uses NameOf(BrandCode), which evaluates to
        ''' "BrandCode", the same text as its column.
        ''' </summary>
        Public Sub SetBrandCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "BrandCode", DbType.AnsiString, value, arithOperator, "Brand Code" & arithOperator & " " & description, NameOf(BrandCode))
        End Sub

        Public Property BrandCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "BrandCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "BrandCode", DbType.AnsiString, value, arithOperator, "Brand Code " & arithOperator & " " & Convert.ToString(value), NameOf(BrandCode))
            End Set
        End Property

        ''' <summary>
        ''' The description argument only feeds the caption. The value argument is filtered on.
        ''' </summary>
        Public Sub SetBrandDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "BrandDescription", DbType.AnsiString, value, arithOperator, "Brand Description" & arithOperator & " " & description, NameOf(BrandDescription))
        End Sub

        Public Property BrandDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "BrandDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "BrandDescription", DbType.AnsiString, value, arithOperator, "Brand Description " & arithOperator & " " & Convert.ToString(value), NameOf(BrandDescription))
            End Set
        End Property

        Public Sub SetProductVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The column here is the literal "ProductVarietyId", while the getter and list members
            ' below derive the same text from NameOf(ProductVarietyId).
            SetFilter(ViewTableName, "ProductVarietyId", DbType.Int32, value, arithOperator, "Product Variety" & arithOperator & " " & description, NameOf(ProductVarietyId))
        End Sub

        Public Property ProductVarietyId(Optional arithOperator As String = "=") As Integer
            Get
                ' The column key comes from NameOf(ProductVarietyId). Renaming the property would
                ' change the column name used by these members, but not the literal in
                ' SetProductVarietyId.
                Return GetFilterValue(Of Integer)(ViewTableName, NameOf(ProductVarietyId), 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, NameOf(ProductVarietyId), DbType.Int32, value, arithOperator, "Product Variety " & arithOperator & " " & Convert.ToString(value), NameOf(ProductVarietyId))
            End Set
        End Property

        ''' <summary>
        ''' Reads the ProductVarietyId key as a list. If no filter exists it gives an empty list,
        ''' and a single value gives a one-item list.
        ''' </summary>
        Public Property ProductVarietyIds As List(Of Object)
            Get
                Dim paramObject As FilterParameter = GetFilterParameter(ViewTableName, NameOf(ProductVarietyId))

                If (paramObject Is Nothing) Then Return New List(Of Object)

                Dim returnList As New List(Of Object)

                If (TypeOf paramObject.FieldValue Is IList) Then
                    For Each v As Object In paramObject.FieldValue
                        returnList.Add(v)
                    Next
                Else
                    returnList.Add(paramObject.FieldValue)
                End If

                Return returnList
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, NameOf(ProductVarietyId), DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Example: codes {"GALA"} give "Product Variety = (GALA)". Both the column and the name
        ''' come from NameOf(ProductVarietyId).
        ''' </summary>
        Public Sub SetProductVarietyIds(values As List(Of Object), codes As List(Of Object))

            Dim strEntityCodes As String

            If codes IsNot Nothing Then

                strEntityCodes = String.Join(", ", codes)

                If Len(strEntityCodes) > 0 Then
                    strEntityCodes = "Product Variety = (" & strEntityCodes & ")"
                End If
            Else
                strEntityCodes = String.Empty
            End If

            SetFilter(ViewTableName, NameOf(ProductVarietyId), DbType.Int32, values, "=", strEntityCodes, NameOf(ProductVarietyId))

        End Sub


        ''' <summary>
        ''' Takes the caption text separately from the filtered code, for example "Product Variety
        ''' Code= Gala" for description "Gala".
        ''' </summary>
        Public Sub SetProductVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductVarietyCode", DbType.AnsiString, value, arithOperator, "Product Variety Code" & arithOperator & " " & description, NameOf(ProductVarietyCode))
        End Sub

        ''' <summary>
        ''' The getter returns the stored code or String.Empty and ignores arithOperator. The setter
        ''' captions with the value itself.
        ''' </summary>
        Public Property ProductVarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductVarietyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductVarietyCode", DbType.AnsiString, value, arithOperator, "Product Variety Code " & arithOperator & " " & Convert.ToString(value), NameOf(ProductVarietyCode))
            End Set
        End Property

    End Class

End Class
