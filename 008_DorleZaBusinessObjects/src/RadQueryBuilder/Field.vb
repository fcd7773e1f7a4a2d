Namespace RadQueryBuilder
''' <summary>
''' One selected column, either a plain Table.Field or a custom select expression.
''' </summary>
Friend Class Field

#Region "Property Declarations"
    Public Property FieldName As String
    Public Property FieldAlias As String = String.Empty
    Public Property TableName As String
    Public Property ExcludeFromGroupBy As Boolean = False
    Public Property OrderBy As SortingOptions = SortingOptions.Undefined
    Private _selectStatement As String
    Public Property SelectStatement As String
        Get
            ' Without a custom expression, the aliased form "(Table.Field) AS Alias" or plain
            ' "Table.Field" is used.
            If _selectStatement = String.Empty OrElse _selectStatement Is Nothing Then
                Return AppendTableName()
            Else
                Return _selectStatement
            End If
        End Get
        Set(value As String)
            _selectStatement = value
        End Set
    End Property
#End Region


    Public Function ToString() As String
        Return SelectStatement
    End Function

    Public Function AppendTableName(Optional ByVal useAlias As Boolean = True) As String
        ' useAlias False gives the bare Table.Field form used in GROUP BY.
        If FieldAlias.Length = 0 OrElse useAlias = False Then
            Return String.Format("{0}.{1}", TableName, FieldName)
        Else
            Return String.Format("({0}.{1}) AS {2}", TableName, FieldName, FieldAlias)
        End If
    End Function

    ''' <summary>
    ''' Equality compares the select text, so the same field under two aliases, or a plain field
    ''' beside an aggregate of it (SUM, COUNT...), counts as two fields.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing OrElse Not Me.GetType().Equals(obj.GetType()) Then
            Return False
        End If

        Dim bf2 As Field = CType(obj, Field)

        'If the field name and the table name are the same then the field objects are equal.

        If Me.SelectStatement = bf2.SelectStatement Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Kept consistent with Equals by hashing the same text.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer

        Return Me.SelectStatement.GetHashCode()

    End Function

End Class
End Namespace
