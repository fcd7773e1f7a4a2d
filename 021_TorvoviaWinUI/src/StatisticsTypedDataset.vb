''' <summary>
''' Statistics as exported to and imported from XML by DesktopCanvas: one Statistic table.
''' </summary>
Partial Public Class StatisticsTypedDataset
    Inherits DataSet

    ''' <summary>
    ''' The constructor defines the schema. NewRowFromBuilder and GetRowType make every row this
    ''' table creates a StatisticRow.
    ''' </summary>
    Public Class StatisticDataTable
        Inherits TypedTableBase(Of StatisticRow)

        Public Sub New()
            TableName = "Statistic"
            ' These column names must match the strings that the StatisticRow properties index by.
            Columns.Add("StatisticId", GetType(Integer))
            Columns.Add("Title", GetType(String))
            Columns.Add("Description", GetType(String))
            Columns.Add("Version", GetType(String))
            Columns.Add("StatisticType", GetType(Integer))
            Columns.Add("Query", GetType(String))
            Columns.Add("DrillDownStatisticId", GetType(Integer))
        End Sub

        Public Function NewStatisticRow() As StatisticRow
            ' NewRow goes through NewRowFromBuilder, so this cast succeeds. The row stays detached
            ' until it is added to Rows.
            Return CType(NewRow(), StatisticRow)
        End Function

        ''' <summary>
        ''' The DataTable base calls this for each row it creates, loaded rows included.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New StatisticRow(builder)
        End Function

        ''' <summary>
        ''' Reports the same row class that NewRowFromBuilder builds.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(StatisticRow)
        End Function
    End Class

    Public Class StatisticRow
        Inherits DataRow

        ''' <summary>
        ''' Friend, so code outside the assembly gets rows only through the table.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property StatisticId As Integer
            Get
                ' StatisticId, Title and StatisticType are read with no null test, so a DBNull
                ' value makes the conversion throw. Description, Version, Query and
                ' DrillDownStatisticId fall back to "" or 0 instead.
                Return CInt(Me("StatisticId"))
            End Get
            Set(value As Integer)
                Me("StatisticId") = value
            End Set
        End Property

        Public Property Title As String
            Get
                Return CStr(Me("Title"))
            End Get
            Set(value As String)
                Me("Title") = value
            End Set
        End Property

        Public Property Description As String
            Get
                ' A DBNull description and an empty one both read as "".
                Return If(IsNull("Description"), "", CStr(Me("Description")))
            End Get
            Set(value As String)
                Me("Description") = value
            End Set
        End Property

        Public Property Version As String
            Get
                Return If(IsNull("Version"), "", CStr(Me("Version")))
            End Get
            Set(value As String)
                Me("Version") = value
            End Set
        End Property

        Public Property StatisticType As Integer
            Get
                Return CInt(Me("StatisticType"))
            End Get
            Set(value As Integer)
                Me("StatisticType") = value
            End Set
        End Property

        Public Property Query As String
            Get
                Return If(IsNull("Query"), "", CStr(Me("Query")))
            End Get
            Set(value As String)
                Me("Query") = value
            End Set
        End Property

        Public Property DrillDownStatisticId As Integer
            Get
                ' DBNull reads as 0, so a caller cannot tell a null drill-down id from a stored 0.
                Return If(IsNull("DrillDownStatisticId"), 0, CInt(Me("DrillDownStatisticId")))
            End Get
            Set(value As Integer)
                ' The setter takes an Integer, so it cannot write DBNull back. Assigning 0 stores
                ' 0, not null.
                Me("DrillDownStatisticId") = value
            End Set
        End Property
    End Class

End Class
