' Filter parameter identified by DynamicParameterTypeID, whose value
' FilterArguments.UpdateDynamicParameters later asks ReportDataFactory to set. It also carries the
' table, field, database type and value of its FilterParameter base.
Imports Torvovia.Interfaces

<Serializable()> _
Public Class DynamicFilterParameter
    Inherits FilterParameter
    Implements IDynamicFilterParameter


    Public Const EmptyParameterTypeID As String = ""

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The base constructor receives the table, field, type and value, and only the type id is
    ''' assigned here.
    ''' </summary>
    Public Sub New(parameterTypeId As String, tableName As String, fieldName As String, dbType As System.Data.DbType, fieldValue As Object)
        MyBase.New(tableName, fieldName, dbType, fieldValue)
        DynamicParameterTypeID = parameterTypeId
    End Sub


    Public Overrides Property TableName As String Implements IDynamicFilterParameter.TableName
    Public Overrides Property FieldName As String Implements IDynamicFilterParameter.FieldName

    Public Overrides Property FieldValue As [Object] Implements IDynamicFilterParameter.FieldValue
    Public Overrides Property Description As String Implements IDynamicFilterParameter.Description

    Public Property DynamicParameterTypeID As String Implements IDynamicFilterParameter.DynamicParameterTypeID

    Private _ParameterName As String
    Public Overrides Property ParameterName As String  Implements IDynamicFilterParameter.ParameterName
        Get
            ' Falls back to FieldName when no name was set or it was set to empty. For example,
            ' FieldName "OrderDate" with no ParameterName yields "OrderDate". Assigning an empty
            ' string later restores the fallback.
            If String.IsNullOrEmpty(_ParameterName) Then
                Return FieldName
            Else
                Return _ParameterName
            End If
        End Get
        Set
            _ParameterName = Value
        End Set
    End Property

End Class
