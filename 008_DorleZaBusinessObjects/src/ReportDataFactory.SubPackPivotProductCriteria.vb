' Holds the filter criteria for the sub pack pivot report. Each criterion is stored through
' SetFilter under one column of ViewTableName, together with a DbType, a comparison operator and
' readable description text. Most criteria have three parts: a SetX method whose description text
' the caller supplies, a property whose setter builds that text from the value itself, and a
' getter that reads the stored value back with a 0 or String.Empty fallback. ID criteria add a
' list property and a SetXIds method that write many IDs under the same column key as the
' single-value members. The _DataSource properties build combo lists from mSysArgs and return
' Nothing while it is not set.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects
Imports DorleZa.Models
Imports Dapper
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Data.Entity.SqlServer
Imports System.Net.Http
Imports DorleZa.FreshPlatformApiCommunication
Imports System.Web.Script.Serialization
Imports DorleZa.MYOBApiCommunication

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Report Generation - Sub Pack Pivot Report"

    Partial Public Class SubPackPivotReportCriteriaArguments
        Inherits FilterArguments

        '**********************************************************************************************************************************************************************************************

        Public Sub SetPlantsRemaining(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' Stores value under the PlantsRemaining column with the chosen operator. The text is
            ' the label, then the operator, a space and the description, so SetPlantsRemaining(10,
            ' "ten", ">=") records "Plants Remaining>= ten", with no space before the operator,
            ' unlike the property setter.
            SetFilter(ViewTableName, "PlantsRemaining", DbType.Int32, value, arithOperator, "Plants Remaining" & arithOperator & " " & description, "PlantsRemaining")
        End Sub

        ''' <summary>
        ''' arithOperator reaches only the setter, so PlantsRemaining("&gt;") and PlantsRemaining()
        ''' read the same stored value.
        ''' </summary>
        Public Property PlantsRemaining(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback handed to GetFilterValue, so a stored 0 and that fallback read
                ' back alike.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PlantsRemaining", 0)
            End Get
            Set(ByVal value As Integer)
                ' The text is built from the value itself: PlantsRemaining(">") = 25 stores 25
                ' with ">" and "Plants Remaining > 25". The trailing argument repeats the column
                ' name, as in every SetFilter call here that passes text.
                Me.SetFilter(ViewTableName, "PlantsRemaining", DbType.Int32, value, arithOperator, "Plants Remaining " & arithOperator & " " & Convert.ToString(value), "PlantsRemaining")
            End Set
        End Property

        '**********************************************************************************************************************************************************************************************

        Public Sub SetProductId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' Same pattern under ProductId. SetProductId(7, "Cherry") stores 7 with "=" and the
            ' text "Product= Cherry", so the caller's description, not the ID, is what the text
            ' shows.
            SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
        End Sub

        ''' <summary>
        ''' Shares the ProductId key with ProductIds and SetProductIds, so a single ID written here
        ''' and a list written there land on the same filter column.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns the stored ProductId with 0 as the fallback. The operator argument is
                ' not passed on.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                ' ProductId("<>") = 7 records "Product <> 7": the text shows the raw ID rather
                ' than a product name.
                Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
            End Set
        End Property

        ''' <summary>
        ''' Supplies the rows for a product picker by building a new Product business object from
        ''' mSysArgs.
        ''' </summary>
        Public ReadOnly Property Product_DataSource() As DataTable
            Get
                ' Product cannot be constructed here without mSysArgs, so callers must handle a
                ' Nothing table until it is set.
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    ' Every read creates a new Product and calls FetchListForComboControl again,
                    ' and nothing here keeps the result, so reading twice fetches twice.
                    Return New Product(mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gives ProductId as a list whichever way it was stored.
        ''' </summary>
        Public Property ProductIds() As List(Of Object)
            Get
                ' Reads the raw FilterParameter rather than a typed value, because FieldValue may
                ' hold either a list or one value.
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductId")
                If param Is Nothing Then
                    ' With no ProductId filter the result is an empty list, never Nothing, so
                    ' callers can loop over it without a null check.
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    ' A stored list is copied element by element into a new List(Of Object).
                    ' Adding to or removing from the returned list leaves the list held by the
                    ' filter unchanged.
                    If TypeOf param.FieldValue Is IList Then
                        For Each value As Object In DirectCast(param.FieldValue, IList)
                            Dim id As Object = value
                            ids.Add(id)
                        Next
                    Else
                        ' A single stored value, such as 7 from SetProductId(7, ...), comes back
                        ' as the one-element list {7}.
                        ids.Add(param.FieldValue)
                    End If
                    Return ids
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the whole list as one value with "=", through the SetFilter overload that
                ' takes no description text and no trailing column name.
                Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property


        ''' <summary>
        ''' values is stored as the ProductId filter, while codes only feeds the description text.
        ''' Nothing here checks that the two lists have the same length or order.
        ''' </summary>
        Public Sub SetProductIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim text As String
            If codes Is Nothing = False Then
                ' For example, codes {"TOM", "CUC"} joins to "TOM, CUC" and becomes "Product =
                ' (TOM, CUC)". An empty codes list joins to an empty string, which the Len check
                ' leaves empty rather than producing "Product = ()".
                text = String.Join(", ", codes)
                If Len(text) > 0 Then
                    text = "Product = (" & text & ")"
                End If
            Else
                ' When codes is Nothing the text is empty, yet values is still stored as the
                ' filter.
                text = String.Empty
            End If
            Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", text, "ProductId")
        End Sub

        '**********************************************************************************************************************************************************************************************

        Public Sub SetProductCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' A string criterion on ProductCode with DbType.String. SetProductCode("TOM",
            ' "Tomato", "<>") records "Product Code<> Tomato".
            SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub

        ''' <summary>
        ''' The operator argument is ignored on read and used only when the setter builds the filter
        ''' text.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback handed to GetFilterValue for this string column.
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Convert.ToString returns a string unchanged, and VB concatenation treats Nothing
                ' as empty, so ProductCode = Nothing records "Product Code = " with nothing after
                ' the operator.
                Me.SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property

        '**********************************************************************************************************************************************************************************************

        Public Sub SetProductDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' Stores a description match on ProductDescription. Whatever operator string is given
            ' is passed to SetFilter as is, and nothing here checks it.
            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads ProductDescription back with String.Empty as the fallback, whatever
                ' operator is passed.
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' ProductDescription("=") = "Roma" records "Product Description = Roma".
                Me.SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        '**********************************************************************************************************************************************************************************************

        Public Sub SetVarietyId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' The Variety criteria follow the Product pattern under VarietyId. SetVarietyId(3,
            ' "Gold") records "Variety= Gold".
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns VarietyId with 0 as the fallback. A list stored under the same key by
                ' SetVarietyIds is read here as an Integer.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                ' VarietyId(">=") = 3 records "Variety >= 3", using the ID rather than a name.
                Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
            End Set
        End Property

        ''' <summary>
        ''' Builds the variety picker rows from a new Variety object on each read.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource() As DataTable
            Get
                ' With mSysArgs unset there is nothing to build Variety from, so the property
                ' returns Nothing.
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New Variety(mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reads VarietyId as a list whether a list or a single value was stored.
        ''' </summary>
        Public Property VarietyIds() As List(Of Object)
            Get
                ' Goes through GetFilterParameter so it can tell a stored list from a single value
                ' before copying.
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "VarietyId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    ' A list such as {3, 9} is copied into a fresh list. A stored 3 on its own
                    ' becomes {3}.
                    If TypeOf param.FieldValue Is IList Then
                        For Each value As Object In DirectCast(param.FieldValue, IList)
                            Dim id As Object = value
                            ids.Add(id)
                        Next
                    Else
                        ids.Add(param.FieldValue)
                    End If
                    Return ids
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list with "=" and without description text, so whatever text the
                ' filter shows comes from SetFilter's own handling of that overload.
                Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
            End Set
        End Property


        ''' <summary>
        ''' codes only drives the text; values becomes the VarietyId filter.
        ''' </summary>
        Public Sub SetVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim text As String
            If codes Is Nothing = False Then
                ' For example, codes {"GLD", "RED"} gives "Variety = (GLD, RED)". A codes list
                ' whose joined text is empty leaves the text empty.
                text = String.Join(", ", codes)
                If Len(text) > 0 Then
                    text = "Variety = (" & text & ")"
                End If
            Else
                ' A Nothing codes list gives empty text while the IDs are still stored.
                text = String.Empty
            End If
            Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", text, "VarietyId")
        End Sub

        '**********************************************************************************************************************************************************************************************

        Public Sub SetVarietyCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' SetVarietyCode("GLD", "Gold") records "Variety Code= Gold" under the VarietyCode
            ' string column.
            SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty and does not pass the operator argument on.
                Return Me.GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' VarietyCode("<>") = "RED" records "Variety Code <> RED".
                Me.SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        '**********************************************************************************************************************************************************************************************

        Public Sub SetVarietyDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' Stores a string match on VarietyDescription with the caller's text placed straight
            ' after the label and operator.
            SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")
        End Sub

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' VarietyDescription = "Golden" records "Variety Description = Golden". A Nothing
                ' value leaves the text ending at the operator.
                Me.SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
            End Set
        End Property

        '**********************************************************************************************************************************************************************************************

        Public Sub SetProduceId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' The Produce criteria repeat the pattern under ProduceId. SetProduceId(2, "Capsicum")
            ' records "Produce= Capsicum".
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub

        ''' <summary>
        ''' The operator applies only to the setter. The getter reads the stored ProduceId with 0 as
        ''' the fallback.
        ''' </summary>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                ' ProduceId = 2 records "Produce = 2".
                Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set
        End Property

        ''' <summary>
        ''' Builds produce picker rows from a new Produce object on every read.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource() As DataTable
            Get
                ' Returns Nothing until mSysArgs is set.
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New Produce(mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the ProduceId filter as a list, or an empty list when none is stored.
        ''' </summary>
        Public Property ProduceIds() As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProduceId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    ' An IList FieldValue is copied item by item, and any other stored value
                    ' becomes a one-item list.
                    If TypeOf param.FieldValue Is IList Then
                        For Each value As Object In DirectCast(param.FieldValue, IList)
                            Dim id As Object = value
                            ids.Add(id)
                        Next
                    Else
                        ids.Add(param.FieldValue)
                    End If
                    Return ids
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Replaces whatever the setter's SetFilter call does for the ProduceId key with
                ' the given list under "=".
                Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property


        ''' <summary>
        ''' Pairs a list of produce IDs with the codes that describe them.
        ''' </summary>
        Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim text As String
            If codes Is Nothing = False Then
                text = String.Join(", ", codes)
                ' For example, codes {"CAP"} gives "Produce = (CAP)". A single code still gets the
                ' parentheses.
                If Len(text) > 0 Then
                    text = "Produce = (" & text & ")"
                End If
            Else
                text = String.Empty
            End If
            ' The IDs go in values while the joined codes appear only in the text.
            Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", text, "ProduceId")
        End Sub

        '**********************************************************************************************************************************************************************************************

        Public Sub SetProduceCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' SetProduceCode("CAP", "Capsicum", "=") records "Produce Code= Capsicum".
            SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Builds "Produce Code " plus the operator and the value, for example "Produce
                ' Code = CAP".
                Me.SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
            End Set
        End Property

        '**********************************************************************************************************************************************************************************************

        Public Sub SetProduceDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' Stores a ProduceDescription match with the caller's own description text.
            SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' ProduceDescription("<>") = "Red" records "Produce Description <> Red".
                Me.SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property

        '**********************************************************************************************************************************************************************************************

        Public Sub SetGradeId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' The Grade criteria follow the same layout under GradeId. SetGradeId(1, "Premium")
            ' records "Grade= Premium".
            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
        End Sub

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' GradeId with 0 as the fallback. The operator argument is not used here.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
            End Set
        End Property

        ''' <summary>
        ''' Grade picker rows come from a new Grade object on each read, and the result is not
        ''' cached here.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    ' Reached only when mSysArgs is set, since the branch above returns Nothing
                    ' otherwise.
                    Return New Grade(mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns GradeId as a list so that single and multi-select callers read it the same way.
        ''' </summary>
        Public Property GradeIds() As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "GradeId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    ' A stored list {1, 2} is returned as a new list {1, 2}, and a stored 1 as
                    ' {1}.
                    If TypeOf param.FieldValue Is IList Then
                        For Each value As Object In DirectCast(param.FieldValue, IList)
                            Dim id As Object = value
                            ids.Add(id)
                        Next
                    Else
                        ' Reached when FieldValue is not an IList, for example a single ID from
                        ' the GradeId setter.
                        ids.Add(param.FieldValue)
                    End If
                    Return ids
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the grade list with "=" and no description text.
                Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
            End Set
        End Property


        ''' <summary>
        ''' Stores values as the GradeId filter and describes it with codes.
        ''' </summary>
        Public Sub SetGradeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim text As String
            If codes Is Nothing = False Then
                text = String.Join(", ", codes)
                If Len(text) > 0 Then
                    ' For example, codes {"A", "B"} gives "Grade = (A, B)". An empty join leaves
                    ' the text empty.
                    text = "Grade = (" & text & ")"
                End If
            Else
                text = String.Empty
            End If
            Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", text, "GradeId")
        End Sub

        '**********************************************************************************************************************************************************************************************

        Public Sub SetGradeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' SetGradeCode("A", "Class A") records "Grade Code= Class A" under a DbType.String
            ' filter.
            SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")
        End Sub

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' GradeCode = "B" records "Grade Code = B".
                Me.SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property

        '**********************************************************************************************************************************************************************************************

        Public Sub SetGradeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' Stores a GradeDescription match, with the label and operator joined without a space.
            SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator, "Grade Description" & arithOperator & " " & description, "GradeDescription")
        End Sub

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "GradeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' GradeDescription("<>") = "Seconds" records "Grade Description <> Seconds".
                Me.SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), "GradeDescription")
            End Set
        End Property

        '**********************************************************************************************************************************************************************************************

        Public Sub SetProductSizeId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' The ProductSize criteria use the ProductSizeId column. SetProductSizeId(4, "Large")
            ' records "Product Size= Large".
            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
        End Sub

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProductSizeId", 0)
            End Get
            Set(ByVal value As Integer)
                ' ProductSizeId = 4 records "Product Size = 4".
                Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), "ProductSizeId")
            End Set
        End Property

        ''' <summary>
        ''' Size picker rows come from a new ProductSize object built from mSysArgs.
        ''' </summary>
        Public ReadOnly Property ProductSize_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    ' Fetches the size list each time the property is read.
                    Return New ProductSize(mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns ProductSizeId as a list, empty when no filter is stored.
        ''' </summary>
        Public Property ProductSizeIds() As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductSizeId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    ' A list is copied into a new list, and a single stored value is wrapped as
                    ' one item.
                    If TypeOf param.FieldValue Is IList Then
                        For Each value As Object In DirectCast(param.FieldValue, IList)
                            Dim id As Object = value
                            ids.Add(id)
                        Next
                    Else
                        ids.Add(param.FieldValue)
                    End If
                    Return ids
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the size list with "=" through the overload without text.
                Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property


        ''' <summary>
        ''' codes supplies the readable text, and values becomes the ProductSizeId filter.
        ''' </summary>
        Public Sub SetProductSizeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim text As String
            If codes Is Nothing = False Then
                text = String.Join(", ", codes)
                If Len(text) > 0 Then
                    ' For example, codes {"LG", "XL"} gives "Product Size = (LG, XL)".
                    text = "Product Size = (" & text & ")"
                End If
            Else
                text = String.Empty
            End If
            ' The text is empty when codes is Nothing or joins to nothing.
            Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=", text, "ProductSizeId")
        End Sub

        '**********************************************************************************************************************************************************************************************

        Public Sub SetProductSizeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' SetProductSizeCode("LG", "Large") records "Product Size Code= Large".
            SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
        End Sub

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' ProductSizeCode = "XL" records "Product Size Code = XL".
                Me.SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property

        '**********************************************************************************************************************************************************************************************

        Public Sub SetProductSizeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' Stores a ProductSizeDescription match with the caller's description text.
            SetFilter(ViewTableName, "ProductSizeDescription", DbType.String, value, arithOperator, "Product Size Description" & arithOperator & " " & description, "ProductSizeDescription")
        End Sub

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductSizeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' A Nothing value leaves the text ending in "= " because concatenation treats
                ' Nothing as empty.
                Me.SetFilter(ViewTableName, "ProductSizeDescription", DbType.String, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
            End Set
        End Property

        '**********************************************************************************************************************************************************************************************

        Public Sub SetOrderId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' The Order criteria use OrderId. SetOrderId(150, "SO-150") records "Order= SO-150".
            SetFilter(ViewTableName, "OrderId", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderId")
        End Sub

        ''' <summary>
        ''' Reads OrderId whatever operator is passed in.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 as the fallback when GetFilterValue has no OrderId to give.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "OrderId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "OrderId", DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), "OrderId")
            End Set
        End Property

        ''' <summary>
        ''' Returns OrderId as a list. Unlike the criteria above, Order has no _DataSource property
        ''' in this class.
        ''' </summary>
        Public Property OrderIds() As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "OrderId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    ' A stored list {150, 151} comes back as a new list, and a single 150 as
                    ' {150}.
                    If TypeOf param.FieldValue Is IList Then
                        For Each value As Object In DirectCast(param.FieldValue, IList)
                            Dim id As Object = value
                            ids.Add(id)
                        Next
                    Else
                        ids.Add(param.FieldValue)
                    End If
                    Return ids
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the order list with "=" and no description text.
                Me.SetFilter(ViewTableName, "OrderId", DbType.Int32, value, "=")
            End Set
        End Property


        ''' <summary>
        ''' values holds the order IDs, and codes supplies the text shown for them.
        ''' </summary>
        Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim text As String
            If codes Is Nothing = False Then
                text = String.Join(", ", codes)
                If Len(text) > 0 Then
                    ' For example, codes {"SO-150", "SO-151"} gives "Order = (SO-150, SO-151)".
                    text = "Order = (" & text & ")"
                End If
            Else
                text = String.Empty
            End If
            ' Uses the same OrderId key as SetOrderId and the OrderId property.
            Me.SetFilter(ViewTableName, "OrderId", DbType.Int32, values, "=", text, "OrderId")
        End Sub

        '**********************************************************************************************************************************************************************************************

        Public Sub SetOrderNumber(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' SetOrderNumber("SO-150", "SO-150", ">=") records "Order Number>= SO-150" on a string
            ' column.
            SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
        End Sub

        ''' <summary>
        ''' The operator argument is used only by the setter, and the getter falls back to
        ''' String.Empty.
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                ' OrderNumber = "SO-150" records "Order Number = SO-150".
                Me.SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
            End Set
        End Property

        '**********************************************************************************************************************************************************************************************

        Public Sub SetDespatchId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' SetDespatchId(88, "D-88") records "Despatch= D-88" under the DespatchId column.
            SetFilter(ViewTableName, "DespatchId", DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, "DespatchId")
        End Sub

        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns DespatchId with 0 as the fallback and ignores the operator argument.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "DespatchId", 0)
            End Get
            Set(ByVal value As Integer)
                ' DespatchId("<>") = 88 records "Despatch <> 88".
                Me.SetFilter(ViewTableName, "DespatchId", DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), "DespatchId")
            End Set
        End Property

        ''' <summary>
        ''' Returns DespatchId as a list, using the same key as the single-value members above.
        ''' </summary>
        Public Property DespatchIds() As List(Of Object)
            Get
                ' Fetches the raw parameter so that a stored list can be told apart from a single
                ' ID.
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "DespatchId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    ' A list {88, 89} is copied into a fresh list, so changes to the result do not
                    ' reach the filter.
                    If TypeOf param.FieldValue Is IList Then
                        For Each value As Object In DirectCast(param.FieldValue, IList)
                            Dim id As Object = value
                            ids.Add(id)
                        Next
                    Else
                        ' A single stored ID such as 88 becomes the list {88}.
                        ids.Add(param.FieldValue)
                    End If
                    Return ids
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the despatch list with "=" and no description text, so within this class
                ' DespatchIds gets no text built from codes.
                Me.SetFilter(ViewTableName, "DespatchId", DbType.Int32, value, "=")
            End Set
        End Property

    End Class

#End Region

End Class
