#Region "Imports"

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data
Imports DorleZa.DapperObjects
Imports Torvovia

#End Region

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class PalletReportServerModeCriteriaArguments
        Inherits FilterArguments

#Region "View and/or Table name"
#End Region

#Region "Variety"
        ''' <summary>
        ''' Get Set Variety
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                ' Returns a new list on every read. If no variety filter is set, the list is
                ' empty. Adding to or removing from the result does not change the stored
                ' filter; assign the property to do that.
                Dim vParam As FilterParameter
                Dim oVals As New List(Of Object)
                Dim y

                ' Reads the same VarietyId key that SetVarietyIds writes. A single value
                ' stored under that key is therefore read back here as a one-item list.
                vParam = GetFilterParameter(ViewTableName, "VarietyId")

                'No variety field?
                If vParam Is Nothing Then Return New List(Of Object)

                'List of variety ids?
                If TypeOf vParam.FieldValue Is IList Then
                    ' Copies the stored items one by one, so the caller never holds the stored
                    ' IList itself.
                    For Each y In DirectCast(vParam.FieldValue, IList)
                        oVals.Add(y)
                    Next
                Else
                    ' A single stored value is wrapped as one item. If that value is Nothing,
                    ' the result is a one-item list holding Nothing rather than an empty list.
                    oVals.Add(vParam.FieldValue)
                End If

                Return oVals
            End Get
            Set(ByVal value As List(Of Object))
                ' Passes no description, so a list set here carries no readable text. Use
                ' SetVarietyIds when the report has to show what was applied.
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        '''   Set the varietyID
        ''' </summary>
        ''' <param name="values">Value to filter on.</param>
        ''' <param name="codes">Description of the filter we are applying.Codes</param>
        Public Sub SetVarietyIds(ByVal values As List(Of Object),
                              ByVal codes As List(Of Object))
            ' Sets the variety ID list and its readable description together. Values drive the
            ' filter; codes only build the text.
            Dim sCodes As String

            If codes IsNot Nothing Then
                ' Codes are joined in the order given. For example, codes {"A1", "B2", 7} give
                ' "A1, B2, 7", and the next step turns that into "Variety = (A1, B2, 7)".
                sCodes = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, so the description stays empty
                ' instead of becoming "Variety = ()".
                If Len(sCodes) > 0 Then
                    sCodes = "Variety = (" & sCodes & ")"
                End If
            Else
                ' Nothing for codes is allowed and gives an empty description; the values are
                ' still applied.
                sCodes = String.Empty
            End If
            ' The last argument repeats the field name and is passed to SetFilter with every
            ' description.
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", sCodes, "VarietyId")
        End Sub

        ''' <summary>
        '''   Set the variety code
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetVarietyCode(ByVal value As String,
                                  ByVal description As String,
                           Optional arithOperator As String = "=")
            ' The operator is put straight after the label with no space. For example,
            ' operator "<>" and description "Gala" give "Variety Code<> Gala". The value, not
            ' the description, is what gets filtered.
            SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub

        ''' <summary>
        '''   Get or set the variety code
        ''' </summary>
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                ' The operator argument is not used when reading. The stored code is returned
                ' whatever operator is passed.
                Return GetFilterValue(Of String)(ViewTableName, "VarietyCode")
            End Get
            Set(ByVal value As String)
                ' Here the description is built from the value itself. Convert.ToString turns
                ' Nothing into an empty string, so a Nothing value gives "Variety Code = "
                ' rather than failing.
                SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        ''' <summary>
        '''   Set the variety description
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetVarietyDescription(ByVal value As String,
                                  ByVal description As String,
                           Optional arithOperator As String = "=")
            ' Same pattern as SetVarietyCode. For example, "=" and "Red apples" give "Variety
            ' Description= Red apples".
            SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")
        End Sub

        ''' <summary>
        '''   Get or set the variety description
        ''' </summary>
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                ' Reads back only the stored value; the operator used to set it is not
                ' returned.
                Return GetFilterValue(Of String)(ViewTableName, "VarietyDescription")
            End Get
            Set(ByVal value As String)
                ' The description repeats the value, with spaces around the operator, e.g.
                ' "Variety Description = Gala".
                SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
            End Set
        End Property
#End Region

#Region "Grade"
        ''' <summary>
        '''   Set the grade ID
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetGradeId(ByVal value As Integer,
                              ByVal description As String,
                       Optional arithOperator As String = "=")
            ' Writes the GradeId key shared with GradeIds and SetGradeIds, so a single grade
            ' and a grade list refer to the same filter. For example, 3 and "Class 1" give
            ' "Grade= Class 1".
            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
        End Sub

        ''' <summary>
        '''   Get or set the grade ID
        ''' </summary>
        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Read as an Integer from the same GradeId key that GradeIds reads as a list.
                Return GetFilterValue(Of Integer)(ViewTableName, "GradeId")
            End Get
            Set(ByVal value As Integer)
                ' The ID itself becomes the text, e.g. operator "=" and 3 give "Grade = 3".
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
            End Set
        End Property

        ''' <summary>
        ''' Get Set Grade
        ''' </summary>
        Public Property GradeIds As List(Of Object)
            Get
                Dim vParam As FilterParameter
                Dim oVals As New List(Of Object)
                Dim y

                ' Returns an empty list when no grade filter exists and a one-item list when
                ' one grade was set through SetGradeId or GradeId.
                vParam = GetFilterParameter(ViewTableName, "GradeId")

                'No Grade field?
                If vParam Is Nothing Then Return New List(Of Object)

                'List of Grade ids?
                If TypeOf vParam.FieldValue Is IList Then
                    ' Copies the items into a new list, so edits to the result do not reach
                    ' the stored filter.
                    For Each y In DirectCast(vParam.FieldValue, IList)
                        oVals.Add(y)
                    Next
                Else
                    oVals.Add(vParam.FieldValue)
                End If

                Return oVals
            End Get
            Set(ByVal value As List(Of Object))
                ' Sets the list without a description; SetGradeIds supplies one.
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        '''   Set the GradeID
        ''' </summary>
        ''' <param name="values">Value to filter on.</param>
        ''' <param name="codes">Description of the filter we are applying.Codes</param>
        Public Sub SetGradeIds(ByVal values As List(Of Object),
                              ByVal codes As List(Of Object))
            Dim sCodes As String

            If codes IsNot Nothing Then
                ' For example, codes {"C1", "C2"} give "Grade = (C1, C2)". Empty codes leave
                ' the text empty, and Nothing codes also give empty text.
                sCodes = String.Join(", ", codes)
                If Len(sCodes) > 0 Then
                    sCodes = "Grade = (" & sCodes & ")"
                End If
            Else
                sCodes = String.Empty
            End If
            ' Uses the same GradeId key and Int32 type as the single-ID setter.
            SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", sCodes, "GradeId")
        End Sub

        ''' <summary>
        '''   Set the Grade code
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetGradeCode(ByVal value As String,
                                  ByVal description As String,
                           Optional arithOperator As String = "=")
            ' Codes and descriptions are sent as DbType.AnsiString, while IDs use Int32.
            SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")
        End Sub

        ''' <summary>
        '''   Get or set the Grade code
        ''' </summary>
        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeCode")
            End Get
            Set(ByVal value As String)
                ' Convert.ToString makes a Nothing code into empty text for the description.
                SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property

        ''' <summary>
        '''   Set the Grade description
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetGradeDescription(ByVal value As String,
                                  ByVal description As String,
                           Optional arithOperator As String = "=")
            ' Filters on GradeDescription, a field separate from GradeCode, so both can be set
            ' at once.
            SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description" & arithOperator & " " & description, "GradeDescription")
        End Sub

        ''' <summary>
        '''   Get or set the Grade description
        ''' </summary>
        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), "GradeDescription")
            End Set
        End Property
#End Region

#Region "Produce"
        ''' <summary>
        '''   Set the produce ID
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetProduceId(ByVal value As Integer,
                              ByVal description As String,
                       Optional arithOperator As String = "=")
            ' Writes the ProduceId key shared with ProduceIds and SetProduceIds. The text
            ' places the operator right after "Produce".
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub

        ''' <summary>
        '''   Get or set the produce ID
        ''' </summary>
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                ' The operator argument is ignored on read.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set
        End Property

        ''' <summary>
        ''' Get Set Produce
        ''' </summary>
        Public Property ProduceIds As List(Of Object)
            Get
                Dim vParam As FilterParameter
                Dim oVals As New List(Of Object)
                Dim y

                ' Empty when unset and one item when a single produce ID was stored; otherwise
                ' the stored items are copied.
                vParam = GetFilterParameter(ViewTableName, "ProduceId")

                'No Produce field?
                If vParam Is Nothing Then Return New List(Of Object)

                'List of Produce ids?
                If TypeOf vParam.FieldValue Is IList Then
                    For Each y In DirectCast(vParam.FieldValue, IList)
                        oVals.Add(y)
                    Next
                Else
                    oVals.Add(vParam.FieldValue)
                End If

                Return oVals
            End Get
            Set(ByVal value As List(Of Object))
                ' Sets the list without a description.
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        '''   Set the ProduceID
        ''' </summary>
        ''' <param name="values">Value to filter on.</param>
        ''' <param name="codes">Description of the filter we are applying.Codes</param>
        Public Sub SetProduceIds(ByVal values As List(Of Object),
                              ByVal codes As List(Of Object))
            Dim sCodes As String

            If codes IsNot Nothing Then
                ' For example, codes {"AP", "PR"} give "Produce = (AP, PR)". Empty or Nothing
                ' codes give empty text.
                sCodes = String.Join(", ", codes)
                If Len(sCodes) > 0 Then
                    sCodes = "Produce = (" & sCodes & ")"
                End If
            Else
                sCodes = String.Empty
            End If
            ' The values list is passed as is, with operator "=".
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", sCodes, "ProduceId")
        End Sub

        ''' <summary>
        '''   Set the Produce code
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetProduceCode(ByVal value As String,
                                  ByVal description As String,
                           Optional arithOperator As String = "=")
            ' Example text: "Produce Code= " followed by the description.
            SetFilter(ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub

        ''' <summary>
        '''   Get or set the Produce code
        ''' </summary>
        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceCode")
            End Get
            Set(ByVal value As String)
                ' The value doubles as the text, with spaces around the operator.
                SetFilter(ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
            End Set
        End Property

        ''' <summary>
        '''   Set the Produce description
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetProduceDescription(ByVal value As String,
                                  ByVal description As String,
                           Optional arithOperator As String = "=")
            ' Filters ProduceDescription. The description argument is only the readable text.
            SetFilter(ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub

        ''' <summary>
        '''   Get or set the Produce description
        ''' </summary>
        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property
#End Region

#Region "Handling Unit"
        ''' <summary>
        '''   Set the handling unit ID
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetHandlingUnitId(ByVal value As Integer,
                              ByVal description As String,
                       Optional arithOperator As String = "=")
            ' Writes the HandlingUnitId key shared with HandlingUnitIds and
            ' SetHandlingUnitIds.
            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")
        End Sub

        ''' <summary>
        '''   Get or set the handling unit ID
        ''' </summary>
        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns the stored handling unit ID whatever operator is passed.
                Return GetFilterValue(Of Integer)(ViewTableName, "HandlingUnitId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), "HandlingUnitId")
            End Set
        End Property

        ''' <summary>
        ''' Get / Set handling unit 
        ''' </summary>
        Public Property HandlingUnitIds As List(Of Object)
            Get
                Dim vParam As FilterParameter
                Dim oVals As New List(Of Object)
                Dim y

                ' Same read-back rules as the other ID lists: empty when unset, one item for a
                ' single value, otherwise a copy.
                vParam = GetFilterParameter(ViewTableName, "HandlingUnitId")

                'No handlingUnit field?
                If vParam Is Nothing Then Return New List(Of Object)

                'List of handlingUnit ids?
                If TypeOf vParam.FieldValue Is IList Then
                    For Each y In DirectCast(vParam.FieldValue, IList)
                        oVals.Add(y)
                    Next
                Else
                    oVals.Add(vParam.FieldValue)
                End If

                Return oVals
            End Get
            Set(ByVal value As List(Of Object))
                ' Sets the handling unit list without a description.
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Get Set handling unit type
        ''' </summary>
        Public Property HandlingUnitTypeIds As List(Of Object)
            Get
                Dim vParam As FilterParameter
                Dim oVals As New List(Of Object)
                Dim y

                ' Reads the HandlingUnitTypeId key, which is a separate filter from
                ' HandlingUnitId. Both can apply together.
                vParam = GetFilterParameter(ViewTableName, "HandlingUnitTypeId")

                'No HandlingUnitType field?
                If vParam Is Nothing Then Return New List(Of Object)

                'List of HandlingUnitType ids?
                If TypeOf vParam.FieldValue Is IList Then
                    ' Copies the stored type IDs into a new list.
                    For Each y In DirectCast(vParam.FieldValue, IList)
                        oVals.Add(y)
                    Next
                Else
                    oVals.Add(vParam.FieldValue)
                End If

                Return oVals
            End Get
            Set(ByVal value As List(Of Object))
                ' Sets the handling unit type list without a description.
                SetFilter(ViewTableName, "HandlingUnitTypeId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        '''   Set the handling unit ID
        ''' </summary>
        ''' <param name="values">Value to filter on.</param>
        ''' <param name="codes">Description of the filter we are applying.Codes</param>
        Public Sub SetHandlingUnitIds(ByVal values As List(Of Object),
                              ByVal codes As List(Of Object))
            Dim sCodes As String

            If codes IsNot Nothing Then
                ' For example, codes {"P1", "P2"} give "Handling Unit = (P1, P2)".
                sCodes = String.Join(", ", codes)
                If Len(sCodes) > 0 Then
                    sCodes = "Handling Unit = (" & sCodes & ")"
                End If
            Else
                sCodes = String.Empty
            End If
            ' Uses the HandlingUnitId key with Int32 values and "=".
            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=", sCodes, "HandlingUnitId")
        End Sub

        ''' <summary>
        ''' Sets the handling unit type IDs and their readable text together. Values drive the
        ''' filter; codes only build the text.
        ''' </summary>
        Public Sub SetHandlingUnitTypeIds(ByVal values As List(Of Object),
                              ByVal codes As List(Of Object))
            Dim sCodes As String

            If codes IsNot Nothing Then
                sCodes = String.Join(", ", codes)
                If Len(sCodes) > 0 Then
                    ' No space before "=" here, so codes {"1", "2"} give "Handling Unit Type=
                    ' (1, 2)". Empty or Nothing codes give empty text.
                    sCodes = "Handling Unit Type= (" & sCodes & ")"
                End If
            Else
                sCodes = String.Empty
            End If
            ' Uses the HandlingUnitTypeId key, so the read-back is through
            ' HandlingUnitTypeIds.
            SetFilter(ViewTableName, "HandlingUnitTypeId", DbType.Int32, values, "=", sCodes, "HandlingUnitTypeId")
        End Sub


        ''' <summary>
        '''   Set the handling unit code
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetHandlingUnitCode(ByVal value As String,
                                  ByVal description As String,
                           Optional arithOperator As String = "=")
            ' Example text: "Handling Unit Code= " followed by the description.
            SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")
        End Sub

        ''' <summary>
        '''   Get or set the handling unit code
        ''' </summary>
        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitCode")
            End Get
            Set(ByVal value As String)
                ' A Nothing code becomes empty text through Convert.ToString.
                SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property

        ''' <summary>
        '''   Set the handling unit description
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetHandlingUnitDescription(ByVal value As String,
                                  ByVal description As String,
                           Optional arithOperator As String = "=")
            ' Filters HandlingUnitDescription; the description argument is display text only.
            SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, "HandlingUnitDescription")
        End Sub

        ''' <summary>
        '''   Get or set the handling unit description
        ''' </summary>
        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "HandlingUnitDescription")
            End Set
        End Property
#End Region

#Region "Product Size"
        ''' <summary>
        '''   Set the product size ID
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetProductSizeId(ByVal value As Integer,
                              ByVal description As String,
                       Optional arithOperator As String = "=")
            ' Writes the ProductSizeId key shared with ProductSizeIds and SetProductSizeIds.
            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
        End Sub

        ''' <summary>
        '''   Get or set the product size ID
        ''' </summary>
        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                ' The operator argument has no effect on the value read.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductSizeId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), "ProductSizeId")
            End Set
        End Property

        ''' <summary>
        ''' Get Set Product Size
        ''' </summary>
        Public Property ProductSizeIds As List(Of Object)
            Get
                Dim vParam As FilterParameter
                Dim oVals As New List(Of Object)
                Dim y

                ' Empty when unset and one item for a single stored size ID; otherwise the
                ' stored items are copied.
                vParam = GetFilterParameter(ViewTableName, "ProductSizeId")

                'No ProductSize field?
                If vParam Is Nothing Then Return New List(Of Object)

                'List of ProductSize ids?
                If TypeOf vParam.FieldValue Is IList Then
                    For Each y In DirectCast(vParam.FieldValue, IList)
                        oVals.Add(y)
                    Next
                Else
                    oVals.Add(vParam.FieldValue)
                End If

                Return oVals
            End Get
            Set(ByVal value As List(Of Object))
                ' Sets the size list without a description.
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        '''   Set the ProductSizeID
        ''' </summary>
        ''' <param name="values">Value to filter on.</param>
        ''' <param name="codes">Description of the filter we are applying.Codes</param>
        Public Sub SetProductSizeIds(ByVal values As List(Of Object),
                              ByVal codes As List(Of Object))
            Dim sCodes As String

            If codes IsNot Nothing Then
                ' For example, codes {"S", "M", "L"} give "Product Size = (S, M, L)".
                sCodes = String.Join(", ", codes)
                If Len(sCodes) > 0 Then
                    sCodes = "Product Size = (" & sCodes & ")"
                End If
            Else
                sCodes = String.Empty
            End If
            ' Passes the values list with "=" under the ProductSizeId key.
            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=", sCodes, "ProductSizeId")
        End Sub

        ''' <summary>
        '''   Set the Product Size code
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetProductSizeCode(ByVal value As String,
                                  ByVal description As String,
                           Optional arithOperator As String = "=")
            ' Example text: "Product Size Code= " followed by the description.
            SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
        End Sub

        ''' <summary>
        '''   Get or set the Product Size code
        ''' </summary>
        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeCode")
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property

        ''' <summary>
        '''   Set the Product Size description
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetProductSizeDescription(ByVal value As String,
                                  ByVal description As String,
                           Optional arithOperator As String = "=")
            ' Filters ProductSizeDescription, separately from ProductSizeCode.
            SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description" & arithOperator & " " & description, "ProductSizeDescription")
        End Sub

        ''' <summary>
        '''   Get or set the Product Size description
        ''' </summary>
        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
            End Set
        End Property
#End Region

#Region "Product Colour"
        ''' <summary>
        '''   Set the product colour ID
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetProductColourId(ByVal value As Integer,
                              ByVal description As String,
                       Optional arithOperator As String = "=")
            ' Writes the ProductColourId key shared with ProductColourIds and
            ' SetProductColourIds.
            SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour" & arithOperator & " " & description, "ProductColourId")
        End Sub

        ''' <summary>
        '''   Get or set the product Colour ID
        ''' </summary>
        Public Property ProductColourId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns the stored colour ID whatever operator is passed.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductColourId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour " & arithOperator & " " & Convert.ToString(value), "ProductColourId")
            End Set
        End Property

        ''' <summary>
        ''' Get Set Product Colour
        ''' </summary>
        Public Property ProductColourIds As List(Of Object)
            Get
                Dim vParam As FilterParameter
                Dim oVals As New List(Of Object)
                Dim y

                ' Same read-back rules: empty when unset, one item for a single value,
                ' otherwise a copy.
                vParam = GetFilterParameter(ViewTableName, "ProductColourId")

                'No ProductColour field?
                If vParam Is Nothing Then Return New List(Of Object)

                'List of ProductColour ids?
                If TypeOf vParam.FieldValue Is IList Then
                    For Each y In DirectCast(vParam.FieldValue, IList)
                        oVals.Add(y)
                    Next
                Else
                    oVals.Add(vParam.FieldValue)
                End If

                Return oVals
            End Get
            Set(ByVal value As List(Of Object))
                ' Sets the colour list without a description.
                SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        '''   Set the ProductColourID
        ''' </summary>
        ''' <param name="values">Value to filter on.</param>
        ''' <param name="codes">Description of the filter we are applying.Codes</param>
        Public Sub SetProductColourIds(ByVal values As List(Of Object),
                              ByVal codes As List(Of Object))
            Dim sCodes As String

            If codes IsNot Nothing Then
                ' For example, codes {"RD", "GN"} give "Product Colour = (RD, GN)". Empty or
                ' Nothing codes give empty text.
                sCodes = String.Join(", ", codes)
                If Len(sCodes) > 0 Then
                    sCodes = "Product Colour = (" & sCodes & ")"
                End If
            Else
                sCodes = String.Empty
            End If
            ' Passes the values list with "=" under the ProductColourId key.
            SetFilter(ViewTableName, "ProductColourId", DbType.Int32, values, "=", sCodes, "ProductColourId")
        End Sub

        ''' <summary>
        '''   Set the Product Colour code
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetProductColourCode(ByVal value As String,
                                  ByVal description As String,
                           Optional arithOperator As String = "=")
            ' Example text: "Product Colour Code= " followed by the description.
            SetFilter(ViewTableName, "ProductColourCode", DbType.AnsiString, value, arithOperator, "Product Colour Code" & arithOperator & " " & description, "ProductColourCode")
        End Sub

        ''' <summary>
        '''   Get or set the Product Colour code
        ''' </summary>
        Public Property ProductColourCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductColourCode")
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductColourCode", DbType.AnsiString, value, arithOperator, "Product Colour Code " & arithOperator & " " & Convert.ToString(value), "ProductColourCode")
            End Set
        End Property

        ''' <summary>
        '''   Set the Product Colour description
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetProductColourDescription(ByVal value As String,
                                  ByVal description As String,
                           Optional arithOperator As String = "=")
            ' Filters ProductColourDescription; the description argument only feeds the text.
            SetFilter(ViewTableName, "ProductColourDescription", DbType.AnsiString, value, arithOperator, "Product Colour Description" & arithOperator & " " & description, "ProductColourDescription")
        End Sub

        ''' <summary>
        '''   Get or set the Product Colour description
        ''' </summary>
        Public Property ProductColourDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductColourDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductColourDescription", DbType.AnsiString, value, arithOperator, "Product Colour Description " & arithOperator & " " & Convert.ToString(value), "ProductColourDescription")
            End Set
        End Property
#End Region

#Region "Brand"
        ''' <summary>
        '''   Set the brand ID
        ''' </summary>
        ''' <param name="value">Value to filter on.</param>
        ''' <param name="description">Description of the filter we are applying.</param>
        ''' <param name="arithOperator">Arithmetic operator we are using to filter the field on (defaults to =)</param>
        Public Sub SetBrandId(ByVal value As Integer,
                             ByVal description As String,
                      Optional arithOperator As String = "=")
            ' The brand key is spelled "BrandID". Every brand member here uses that exact
            ' spelling, and a new member must match it to reach the same filter.
            SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand" & arithOperator & " " & description, "BrandID")
        End Sub

        ''' <summary>
        '''   Get or set the brand ID
        ''' </summary>
        Public Property BrandId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads the "BrandID" key written by SetBrandId and BrandIds.
                Return GetFilterValue(Of Integer)(ViewTableName, "BrandID")
            End Get
            Set(ByVal value As Integer)
                ' The ID itself becomes the text, e.g. "=" and 12 give "Brand = 12".
                SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand " & arithOperator & " " & Convert.ToString(value), "BrandID")
            End Set
        End Property

        ''' <summary>
        ''' Get Set Brand
        ''' </summary>
        Public Property BrandIds As List(Of Object)
            Get
                Dim vParam As FilterParameter
                Dim oVals As New List(Of Object)
                Dim y

                ' Shares the "BrandID" key, so a single brand set through SetBrandId reads
                ' back here as a one-item list.
                vParam = GetFilterParameter(ViewTableName, "BrandID")

                'No brand field?
                If vParam Is Nothing Then Return New List(Of Object)

                'List of brand ids?
                If TypeOf vParam.FieldValue Is IList Then
                    ' Copies the stored brand IDs, so edits to the result do not change the
                    ' filter.
                    For Each y In DirectCast(vParam.FieldValue, IList)
                        oVals.Add(y)
                    Next
                Else
                    oVals.Add(vParam.FieldValue)
                End If

                Return oVals
            End Get
            Set(ByVal value As List(Of Object))
                ' Sets the brand list with no readable description.
                SetFilter(ViewTableName, "BrandID", DbType.Int32, value, "=")
            End Set
        End Property

#End Region


    End Class

End Class
