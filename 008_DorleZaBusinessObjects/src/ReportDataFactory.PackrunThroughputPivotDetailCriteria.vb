' Builds the filter criteria for a pivot report on packrun throughput components. Each filterable
' view column gets a property with an optional comparison operator. Its getter reads the stored
' filter value through GetFilterValue, and its setter hands the value, operator and a display
' label to SetFilter, keyed by ViewTableName and a FieldNames constant. Most columns also get a
' Set method that takes a separate description for the label. Quantity, Rate and Total are typed
' as Decimal, and ShowActualInvoicedAmounts is a plain flag outside the filter mechanism.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory
    Partial Public Class PackrunThroughputComponentsPivotCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' arithOperator only affects writes. The getter ignores it, so reading with "like"
        ''' returns the same stored value as reading with the default "=". The setter text is
        ''' name, operator and value separated by single spaces, for example "Packrun Charge
        ''' Type Description = Bulk".
        ''' </summary>
        Public Property PackrunChargeTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback handed to GetFilterValue. If that fallback is what
                ' comes back when nothing is stored, then an empty result cannot be told apart
                ' from a filter on the empty string.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PackrunChargeTypeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                ' This column has a property but no Set method with a separate description.
                ' Convert.ToString leaves a Nothing string as Nothing, and String.Format renders
                ' it as empty, so assigning Nothing records "Packrun Charge Type Description = "
                ' with a trailing space.
                SetFilter(ViewTableName, FieldNames.PackrunChargeTypeDescription, DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Packrun Charge Type Description", arithOperator, Convert.ToString(value)), FieldNames.PackrunChargeTypeDescription)
            End Set
        End Property

        ''' <summary>
        ''' Unlike the property setter, this overload shows the caller's description instead of
        ''' the raw value, so a code filter can be displayed by name. The text has no space
        ''' before the operator. SetThroughputTypeCode("T1", "Tray") gives "Throughput Type
        ''' Code= Tray", while the property setter with "T1" gives "Throughput Type Code = T1".
        ''' </summary>
        Public Sub SetThroughputTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The & operator turns a Nothing description into an empty string, so
            ' SetThroughputTypeCode("T1", Nothing) still passes T1 as the value but records the
            ' label "Throughput Type Code= ".
            SetFilter(ViewTableName, FieldNames.ThroughputTypeCode, DbType.String, value, arithOperator, "Throughput Type Code" & arithOperator & " " & description, FieldNames.ThroughputTypeCode)
        End Sub

        ''' <summary>
        ''' Shares FieldNames.ThroughputTypeCode with SetThroughputTypeCode, so both address the
        ''' same field key and differ only in the description text they record.
        ''' </summary>
        Public Property ThroughputTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The description given to SetThroughputTypeCode reaches SetFilter as a separate
                ' argument from the value. Expect the code here, not the text shown to users.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ThroughputTypeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                ' Use this setter when the raw code is fine to display. ThroughputTypeCode("<>") =
                ' "T2" records "Throughput Type Code <> T2", with a space on each side of the
                ' operator.
                SetFilter(ViewTableName, FieldNames.ThroughputTypeCode, DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Throughput Type Code", arithOperator, Convert.ToString(value)), FieldNames.ThroughputTypeCode)
            End Set
        End Property
        ''' <summary>
        ''' Both value and description are strings here, so callers often pass the same text twice.
        ''' Only the value goes to SetFilter as the filter value with DbType.String, and the
        ''' description only shapes the label.
        ''' </summary>
        Public Sub SetThroughputTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' A word operator is glued to the label with no space.
            ' SetThroughputTypeDescription("Tray%", "starts with Tray", "like") records
            ' "Throughput Type Descriptionlike starts with Tray".
            SetFilter(ViewTableName, FieldNames.ThroughputTypeDescription, DbType.String, value, arithOperator, "Throughput Type Description" & arithOperator & " " & description, FieldNames.ThroughputTypeDescription)
        End Sub

        ''' <summary>
        ''' An optional parameter on a property is passed by index, as in
        ''' ThroughputTypeDescription("like") = "Tray%". Leaving it out uses "=".
        ''' </summary>
        Public Property ThroughputTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ThroughputTypeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ThroughputTypeDescription, DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Throughput Type Description", arithOperator, Convert.ToString(value)), FieldNames.ThroughputTypeDescription)
            End Set
        End Property
        ''' <summary>
        ''' The value parameter is a String and goes out as DbType.String, so a code such as "007"
        ''' reaches SetFilter with its leading zeros intact.
        ''' </summary>
        Public Sub SetThroughputComponentCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ThroughputComponentCode, DbType.String, value, arithOperator, "Throughput Component Code" & arithOperator & " " & description, FieldNames.ThroughputComponentCode)
        End Sub

        ''' <summary>
        ''' This property pairs with SetThroughputComponentCode on one key, like the
        ''' ThroughputTypeCode pair above.
        ''' </summary>
        Public Property ThroughputComponentCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ThroughputComponentCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ThroughputComponentCode, DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Throughput Component Code", arithOperator, Convert.ToString(value)), FieldNames.ThroughputComponentCode)
            End Set
        End Property
        Public Sub SetThroughputComponentDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The label starts with "Throughput Component Description", which must be edited
            ' together with the constant if this block is copied for another column.
            SetFilter(ViewTableName, FieldNames.ThroughputComponentDescription, DbType.String, value, arithOperator, "Throughput Component Description" & arithOperator & " " & description, FieldNames.ThroughputComponentDescription)
        End Sub

        Public Property ThroughputComponentDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ThroughputComponentDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                ' With the default operator, ThroughputComponentDescription() = "Tray pack"
                ' records "Throughput Component Description = Tray pack".
                SetFilter(ViewTableName, FieldNames.ThroughputComponentDescription, DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Throughput Component Description", arithOperator, Convert.ToString(value)), FieldNames.ThroughputComponentDescription)
            End Set
        End Property
        Public Sub SetProductCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' SetProductCode("P10", "Apples 18kg", "<>") records "Product Code<> Apples 18kg" and
            ' passes P10 as the value.
            SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, FieldNames.ProductCode)
        End Sub

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The product code comes back as a String. A caller that needs it as a number must
                ' convert it after reading.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Product Code", arithOperator, Convert.ToString(value)), FieldNames.ProductCode)
            End Set
        End Property
        Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' This writes the ProductDescription column. Its neighbour, SetProduceDescription,
            ' writes a different column despite the near-identical name.
            SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, FieldNames.ProductDescription)
        End Sub

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Product Description", arithOperator, Convert.ToString(value)), FieldNames.ProductDescription)
            End Set
        End Property
        ''' <summary>
        ''' ProduceDescription and ProductDescription are separate columns whose names differ by
        ''' one letter, so check which constant each call passes.
        ''' </summary>
        Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The label here is "Produce Description", which matches its constant. A block copied
            ' from the Product methods would need both the constant and the label changed.
            SetFilter(ViewTableName, FieldNames.ProduceDescription, DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, FieldNames.ProduceDescription)
        End Sub

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' This reads the ProduceDescription key, so a value written through
                ' ProductDescription does not show up here.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProduceDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProduceDescription, DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Produce Description", arithOperator, Convert.ToString(value)), FieldNames.ProduceDescription)
            End Set
        End Property
        Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' SetVarietyCode("RG", "Royal Gala") records "Variety Code= Royal Gala" while RG is
            ' the filter value.
            SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, FieldNames.VarietyCode)
        End Sub

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.VarietyCode, String.Empty)
            End Get
            Set(ByVal value As String)
                ' With "=", VarietyCode() = "RG" gives "Variety Code = RG". Only the display text
                ' differs from the Set method's form.
                SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Variety Code", arithOperator, Convert.ToString(value)), FieldNames.VarietyCode)
            End Set
        End Property
        Public Sub SetVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The value and the description can differ, for example a pattern value with a
            ' friendly label. Only the value is passed to SetFilter as the filter value.
            SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, FieldNames.VarietyDescription)
        End Sub

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.VarietyDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Variety Description", arithOperator, Convert.ToString(value)), FieldNames.VarietyDescription)
            End Set
        End Property
        Public Sub SetGradeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' SetGradeCode("EX", "Export") records "Grade Code= Export". The grade accessors
            ' follow the same two-form pattern as every string column above.
            SetFilter(ViewTableName, FieldNames.GradeCode, DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, FieldNames.GradeCode)
        End Sub

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Like the other string getters, this passes String.Empty as the fallback and
                ' ignores its operator argument.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.GradeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.GradeCode, DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Grade Code", arithOperator, Convert.ToString(value)), FieldNames.GradeCode)
            End Set
        End Property
        Public Sub SetGradeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.GradeDescription, DbType.String, value, arithOperator, "Grade Description" & arithOperator & " " & description, FieldNames.GradeDescription)
        End Sub

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.GradeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                ' GradeDescription(">=") = "B" records "Grade Description >= B". That ordering is
                ' left entirely to how SetFilter's consumer compares strings.
                SetFilter(ViewTableName, FieldNames.GradeDescription, DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Grade Description", arithOperator, Convert.ToString(value)), FieldNames.GradeDescription)
            End Set
        End Property
        ''' <summary>
        ''' The numeric filters start here and use DbType.Decimal. The value is typed, but the
        ''' description passed in is shown exactly as given, so it may be formatted differently
        ''' from the value.
        ''' </summary>
        Public Sub SetQuantity(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' SetQuantity(1500D, "1,500 kg", ">=") sends 1500 with DbType.Decimal but records the
            ' label "Quantity>= 1,500 kg", which is shown exactly as the caller wrote it.
            SetFilter(ViewTableName, FieldNames.Quantity, DbType.Decimal, value, arithOperator, "Quantity" & arithOperator & " " & description, FieldNames.Quantity)
        End Sub

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Reading returns only the Decimal, not the operator used when it was written.
                ' A caller that filtered with ">=" must keep track of that operator itself.
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Quantity, 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString formats the decimal with the current culture, so 1.5 shows
                ' as "1,5" where the decimal separator is a comma. The value passed to
                ' SetFilter stays a Decimal, and only the display text changes.
                SetFilter(ViewTableName, FieldNames.Quantity, DbType.Decimal, value, arithOperator, String.Format("{0} {1} {2}", "Quantity", arithOperator, Convert.ToString(value)), FieldNames.Quantity)
            End Set
        End Property
        ''' <summary>
        ''' SetRate(0.25D, "25%") filters on 0.25 while the label reads "Rate= 25%". The label is
        ''' the place to show a unit or a scale.
        ''' </summary>
        Public Sub SetRate(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Rate, DbType.Decimal, value, arithOperator, "Rate" & arithOperator & " " & description, FieldNames.Rate)
        End Sub

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' 0D is the fallback passed to GetFilterValue. If that is what comes back when no
                ' rate filter is stored, then a rate filter of exactly zero looks the same as
                ' none.
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Rate, 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Rate(">") = 0D records "Rate > 0", formatted by Convert.ToString under the
                ' current culture like the Quantity setter.
                SetFilter(ViewTableName, FieldNames.Rate, DbType.Decimal, value, arithOperator, String.Format("{0} {1} {2}", "Rate", arithOperator, Convert.ToString(value)), FieldNames.Rate)
            End Set
        End Property
        Public Sub SetTotal(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' SetTotal(10000D, "10k", "<") records "Total< 10k" and passes 10000 as the Decimal
            ' value.
            SetFilter(ViewTableName, FieldNames.Total, DbType.Decimal, value, arithOperator, "Total" & arithOperator & " " & description, FieldNames.Total)
        End Sub

        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The operator that was used to write this filter is not returned, so a caller
                ' must keep track of it separately.
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Total, 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Total is the last column written with DbType.Decimal. Each numeric setter
                ' follows the same steps: the typed value first, then the label built from the
                ' culture-formatted value.
                SetFilter(ViewTableName, FieldNames.Total, DbType.Decimal, value, arithOperator, String.Format("{0} {1} {2}", "Total", arithOperator, Convert.ToString(value)), FieldNames.Total)
            End Set
        End Property

        ''' <summary>
        ''' Unlike every other property here, this one never calls SetFilter. Setting it adds no
        ''' filter and no label, and it takes no operator argument.
        ''' </summary>
        Public Property ShowActualInvoicedAmounts() As Boolean
            Get
                ' The value is held in a field of this class, so it is read back exactly as it was
                ' last set. A Boolean field starts as False.
                Return _ShowActualInvoicedAmounts
            End Get
            Set(ByVal value As Boolean)
                ' Assigning the flag does not touch any filter stored through SetFilter.
                _ShowActualInvoicedAmounts = value
            End Set
        End Property

        ''' <summary>
        ''' These constants are passed both as the field and as the parameter name, so they must
        ''' match the column names of vw_PackrunThroughputComponents exactly. Renaming one
        ''' changes the key of every filter stored under it.
        ''' </summary>
        Public Class FieldNames

            ''' <summary>
            ''' Each constant's string value is spelled the same as its identifier. Renaming the
            ''' identifier alone leaves the key unchanged, but editing the string changes it.
            ''' </summary>
            Public Const PackrunId As String = "PackrunId"

            Public Const ThroughputTypeId As String = "ThroughputTypeId"

            Public Const ThroughputComponentId As String = "ThroughputComponentId"

            Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"

            Public Const ProductId As String = "ProductId"

            Public Const ProduceId As String = "ProduceId"

            Public Const VarietyId As String = "VarietyId"

            Public Const GradeId As String = "GradeId"

            ''' <summary>
            ''' FacilityId and the other Id constants, PackrunCode and StartDateTime have no
            ''' accessor in this class, so no display label is defined for them here.
            ''' </summary>
            Public Const FacilityId As String = "FacilityId"

            Public Const PackrunCode As String = "PackrunCode"

            Public Const StartDateTime As String = "StartDateTime"

            ''' <summary>
            ''' This is the only key with a property but no matching Set method that takes a
            ''' description.
            ''' </summary>
            Public Const PackrunChargeTypeDescription As String = "PackrunChargeTypeDescription"

            Public Const ThroughputTypeCode As String = "ThroughputTypeCode"

            Public Const ThroughputTypeDescription As String = "ThroughputTypeDescription"

            Public Const ThroughputComponentCode As String = "ThroughputComponentCode"

            Public Const ThroughputComponentDescription As String = "ThroughputComponentDescription"

            Public Const ProductCode As String = "ProductCode"

            Public Const ProductDescription As String = "ProductDescription"

            Public Const ProduceDescription As String = "ProduceDescription"

            Public Const VarietyCode As String = "VarietyCode"

            Public Const VarietyDescription As String = "VarietyDescription"

            Public Const GradeCode As String = "GradeCode"

            Public Const GradeDescription As String = "GradeDescription"

            ''' <summary>
            ''' Quantity, Rate and Total are the only keys that the accessors here write with
            ''' DbType.Decimal and read through GetFilterValue(Of Decimal).
            ''' </summary>
            Public Const Quantity As String = "Quantity"

            Public Const Rate As String = "Rate"

            Public Const Total As String = "Total"

        End Class

    End Class

End Class
