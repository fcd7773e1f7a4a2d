' Adds typed filter properties for TransPack queries on top of BaseFilterArguments. Each setter
' records a condition on a TransPack column with an Int32 type and a comparison operator that
' defaults to "=", so filterArgs.Id(">") = 100 asks for TransPackID above 100. Getters read the
' stored value back, passing 0 as the fallback, and ignore their operator argument.
Imports Torvovia.Core

Partial Public Class TransPack
#Region "Filter Arguments class"
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TransPackID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TransPackID", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property TransHeaderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackID", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class
#End Region
End Class
