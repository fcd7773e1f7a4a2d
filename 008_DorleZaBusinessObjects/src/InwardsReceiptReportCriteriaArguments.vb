Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces


''' <summary>
''' Search arguments for the report 
''' </summary>
''' <remarks></remarks>

Partial Public Class ReportDataFactory

    Partial Public Class InwardsReceiptReportCriteriaArguments
        Inherits FilterArguments

#Region "Constructors"

        Public Sub New()
            ' Default constructor
        End Sub

        ''' <summary>
        ''' Creates a new instance of InwardsReceiptReportCriteriaArguments
        ''' loading common values like date and selected record filters
        ''' from the base args.
        ''' </summary>
        ''' <param name="args"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal args As FilterArguments)
            LoadFromBaseArgs(args)
        End Sub

#End Region

#Region "Simple Filter Properties"

        Public Overloads Sub SetInwardsReceiptId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            SetFilter(ViewTableName, FieldNames.InwardsReceiptId, System.Data.DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, FieldNames.InwardsReceiptId)
        End Sub

        <System.ComponentModel.DisplayName("Inwards Receipt")>
        <RadPropertyKey("vw_InwardsReceiptReport", "InwardsReceiptId")> Public Overloads Property InwardsReceiptId(Optional ByVal arithOperator As String = RadFilterOperators.Equals) As Integer
            Get
                ' Returns 0 when unset. The arithOperator argument is not used on read.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.InwardsReceiptId, System.Data.DbType.Int32, value, arithOperator, "Inwards Receipt " & arithOperator & " " & Convert.ToString(value), FieldNames.InwardsReceiptId)
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets the inwards receipts selected by the user in the report
        ''' criteria.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property InwardsReceiptIds() As List(Of Object)
            Get
                ' A new list is built on every read, so adding to it does not change the filter.
                ' An unset filter gives an empty list.
                Dim Filter As FilterParameter = Me.GetFilterParameter(ViewTableName, FieldNames.InwardsReceiptId)
                If Filter Is Nothing Then Return New List(Of Object)
                Dim List As New List(Of Object)
                ' A single stored value, such as 42 set through InwardsReceiptId, comes back as
                ' the one-item list {42}. A list value is copied item by item. A filter whose
                ' value is Nothing gives a list holding one Nothing.
                If TypeOf Filter.FieldValue Is IList Then
                    For Each Item As Object In CType(Filter.FieldValue, IList)
                        List.Add(Item)
                    Next
                Else
                    List.Add(Filter.FieldValue)
                End If
                Return List
            End Get
            Set(ByVal value As List(Of Object))

                ' Set filter
                Me.SetFilter(ViewTableName, FieldNames.InwardsReceiptId, System.Data.DbType.Int32, value, RadFilterOperators.Equals)

            End Set
        End Property


        ''' <summary>
        ''' Sets selected inwards receipts to filter by, as a collection of keys 
        ''' </summary>
        ''' <param name="values">Parallel list of values used by the Report filters</param>
        ''' <param name="codes">Parallel list of codes used by the User Interface filters</param>
        ''' <remarks></remarks>
        Public Overloads Sub SetInwardsReceiptIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            ' Make filter description
            Dim FilterDescription As String
            ' Only codes feed the description. Values go to the filter unchanged, and the two
            ' lists are not checked against each other for length.
            If Not codes Is Nothing Then
                FilterDescription = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, so the description stays empty
                ' rather than "Inwards Receipt = ()". Codes IR1 and IR2 give "Inwards Receipt =
                ' (IR1, IR2)".
                If Len(FilterDescription) > 0 Then
                    FilterDescription = "Inwards Receipt = (" & FilterDescription & ")"
                End If
            Else
                FilterDescription = String.Empty
            End If

            ' Set filter
            Me.SetFilter(ViewTableName, FieldNames.InwardsReceiptId,
                            System.Data.DbType.Int32, values, RadFilterOperators.Equals, FilterDescription,
                            FieldNames.InwardsReceiptId)

        End Sub
        '@Code
        '	Filter Field Name="InwardsReceiptNumber"
        '	Filter	If "{Model.DataType}" = "String"
        Public Overloads Sub SetInwardsReceiptNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            SetFilter(ViewTableName, FieldNames.InwardsReceiptNumber, System.Data.DbType.String, value, arithOperator, "Inwards Receipt Number" & arithOperator & " " & description, FieldNames.InwardsReceiptNumber)
        End Sub

        Public Overloads Property InwardsReceiptNumber(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.InwardsReceiptNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.InwardsReceiptNumber, System.Data.DbType.String, value, arithOperator, FieldNames.InwardsReceiptNumber & " " & arithOperator & " " & Convert.ToString(value), FieldNames.InwardsReceiptNumber)
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetReceiptedDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)

            ' The description shows the caller's text, not the date value.
            SetFilter(ViewTableName, FieldNames.ReceiptedDate, System.Data.DbType.DateTime, value, arithOperator, "Receipted Date" & arithOperator & " " & description, FieldNames.ReceiptedDate)

        End Sub

#End Region

    End Class

End Class
