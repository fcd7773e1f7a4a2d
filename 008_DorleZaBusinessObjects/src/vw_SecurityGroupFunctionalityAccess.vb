' Reads rows of the dbo.vw_SecurityGroupFunctionalityAccess view into a DataTable, narrowed by
' criteria that a caller records in the nested FilterArguments class. A caller constructs the
' object with system arguments and a transaction, fills a FilterArguments, then calls
' ListAsDataTable. ListAsDataTable turns the filters into a WHERE clause with
' CreateWhereFromArrayList, builds a command with CreateCommand and runs it with ExecuteDataTable.
' FieldNames and GetPropertysFieldName map property names to the view's column names.
' ListAsDataTableColumnIndex gives each column's position in the returned table.
Imports System.Data.Common
Imports System.Reflection
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.ComponentModel

<DataContract()> _
Public Class vw_SecurityGroupFunctionalityAccess
    ''' <summary>
    ''' Set only by the constructor and passed, together with the transaction, to every command this
    ''' class builds and runs.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction
    Public Const TABLE_NAME As String = "vw_SecurityGroupFunctionalityAccess"

    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Maps a member name to its column name, for example a member named ObjectId to "ObjectId".
    ''' Any member outside the five listed columns throws NotSupportedException naming that member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "SecurityGroupFunctionalityId"
                Return FieldNames.SecurityGroupFunctionalityId
            Case "AttributeTypeId"
                Return FieldNames.AttributeTypeId
            Case "AttributeType"
                Return FieldNames.AttributeType
            Case "ObjectId"
                Return FieldNames.ObjectId
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    Public Class FieldNames
        Public Const SecurityGroupFunctionalityId As String = "SecurityGroupFunctionalityId"
        Public Const AttributeTypeId As String = "AttributeTypeId"
        Public Const AttributeType As String = "AttributeType"
        Public Const ObjectId As String = "ObjectId"
        Public Const DeletedDate As String = "DeletedDate"
        ''' <summary>
        ''' Returns the column names in the same order as the SELECT in ListAsDataTable and the
        ''' values of ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {SecurityGroupFunctionalityId, AttributeTypeId, AttributeType, ObjectId, DeletedDate}
        End Function
        Public Const OpenRecordSelect As String = "SELECT  SecurityGroupFunctionalityId, AttributeTypeId, AttributeType, ObjectId, DeletedDate FROM dbo.vw_SecurityGroupFunctionalityAccess"
    End Class
    ''' <summary>
    ''' These positions hold only while the SELECT in ListAsDataTable lists its columns in this
    ''' order; for example, ObjectId is the fourth column, index 3. Reordering that SELECT means
    ''' renumbering these values.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        SecurityGroupFunctionalityId = 0
        AttributeTypeId = 1
        AttributeType = 2
        ObjectId = 3
        DeletedDate = 4
    End Enum
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim filterString As String = ""
        ' The sort and page strings stay empty, so CreateCommand receives no ordering or paging
        ' text from this method.
        Dim sortString As String = String.Empty
        Dim pageString As String = String.Empty
        ' Each column is qualified with the view name, so a filter clause that names the view's
        ' columns can be combined with this SELECT.
        Dim columns As String = "SELECT  dbo.vw_SecurityGroupFunctionalityAccess.SecurityGroupFunctionalityId, dbo.vw_SecurityGroupFunctionalityAccess.AttributeTypeId, dbo.vw_SecurityGroupFunctionalityAccess.AttributeType, dbo.vw_SecurityGroupFunctionalityAccess.ObjectId, dbo.vw_SecurityGroupFunctionalityAccess.DeletedDate FROM dbo.vw_SecurityGroupFunctionalityAccess"
        filterString = CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command once ExecuteDataTable has returned the filled
            ' table, or when an error is thrown.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, columns, filterString, sortString, pageString)

                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception that carries the original
            ' message, so the original exception type is not passed on.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both values are kept for the object's lifetime and reused by each call to ListAsDataTable.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Sub New()
        End Sub
        <DisplayName("False")> _
        <RadPropertyKey("vw_SecurityGroupFunctionalityAccess", "SecurityGroupFunctionalityId")> _
        Public Property SecurityGroupFunctionalityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back the value stored for this column, or 0 when no filter has been set.
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "SecurityGroupFunctionalityId", 0)
            End Get
            Set(value As Integer)
                ' Setting, for example, SecurityGroupFunctionalityId(">") = 5 records the value 5
                ' as Int32 with the operator ">". Leaving out the operator records "=".
                SetFilter(TABLE_NAME, "SecurityGroupFunctionalityId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SecurityGroupFunctionalityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Records a filter on the same column from a list of values. The plural property
                ' name is passed to SetFilter as its two extra arguments.
                SetFilter(TABLE_NAME, "SecurityGroupFunctionalityId", DbType.Int32, value, arithOperator, "SecurityGroupFunctionalityIds", "SecurityGroupFunctionalityIds")
            End Set
        End Property
        Public Property AttributeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "AttributeTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "AttributeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property AttributeTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "AttributeTypeId", DbType.Int32, value, arithOperator, "AttributeTypeIds", "AttributeTypeIds")
            End Set
        End Property
        Public Property AttributeType(Optional ByVal arithOperator As String = "=") As String
            Get
                ' For the string filter, an empty string is returned when nothing has been set.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "AttributeType", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "AttributeType", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ObjectId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "ObjectId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ObjectId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Works like SecurityGroupFunctionalityIds, but for the ObjectId column.
        ''' </summary>
        Public WriteOnly Property ObjectIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ObjectId", DbType.Int32, value, arithOperator, "ObjectIds", "ObjectIds")
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Date.MinValue is returned when no DeletedDate filter has been set.
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records both bounds on DeletedDate through SetDateRange, rather than as a single value
        ''' with an operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

    End Class
End Class
