' Wraps one row of the data mapping table, tying a posting group under a record type to entity
' type, entity address type and invoice address type ids. The typed properties read and write
' mDataRow, whose columns and defaults come from mDataTableInit. Lists can be fetched through
' FilterArguments, which filters on the record type. They can also come from
' ListAsDataMappingsByDataMappingRecordTypeId, which builds parent filter arguments from a record
' type id and a deleted date.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' A mapping of an outside posting group onto the entity, address and invoice types records are created with.
''' </summary>
Public Class DataMapping
    Inherits TableBusinessClass

    ''' <summary>
    ''' Lists display each mapping by its posting group.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PostingGroup"
    Public Const ClassNameToText As String = "Data Mapping"
    Public Const TABLE_NAME As String = "[dbo].[DataMapping]"

#Region " Class Contructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Sets the class name in words for every constructor path.
        ClassNameAsWords = ClassNameToText
    End Sub

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Property DataMappingRecordTypeId As Integer
        Get
            ' The cast relies on the -1 default; if the row held DBNull, CType would throw.
            Return CType(mDataRow("DataMappingRecordTypeId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("DataMappingRecordTypeId") = value
        End Set
    End Property

    Public Property PostingGroup As String
        Get
            Return CType(mDataRow("PostingGroup"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("PostingGroup") = value
        End Set
    End Property

    Public Property EntityTypeId As Integer
        Get
            Return CType(mDataRow("EntityTypeId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("EntityTypeId") = value
        End Set
    End Property

    Public Property EntityAddressTypeId As Integer
        Get
            Return CType(mDataRow("EntityAddressTypeId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("EntityAddressTypeId") = value
        End Set
    End Property

    Public Property InvoiceAddressTypeId As Integer
        Get
            Return CType(mDataRow("InvoiceAddressTypeId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("InvoiceAddressTypeId") = value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    Public Function ListAsDataMappingsByDataMappingRecordTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DataMapping)
        ' Hands the column name, the id and the deleted date to the inherited
        ' ParentFilterArguments and returns the matches typed as DataMapping; what deletedDate
        ' selects is settled there.
        Return ListAs(Of DataMapping)(ParentFilterArguments("DataMappingRecordTypeId", value, deletedDate))
    End Function

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn("DataMappingId", GetType(Integer)) With {.DefaultValue = 0})
            ' New rows use -1 for every type id, not 0, so an unset reference reads as -1 through
            ' the typed properties; DataMappingId alone starts at 0.
            .Columns.Add(New DataColumn("DataMappingRecordTypeId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("PostingGroup", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("EntityTypeId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("EntityAddressTypeId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("InvoiceAddressTypeId", GetType(Integer)) With {.DefaultValue = -1})
            ' CreatedDateTime and ConcurTimeStamp below have no default and are DBNull in a new
            ' row.
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " Inner Classes "

    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property DataMappingRecordTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The filter's fallback is 0 when no record type filter is set, while a new row's
                ' record type defaults to -1.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DataMappingRecordTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Setting with an operator, for example filter.DataMappingRecordTypeId("<>") = 3,
                ' records the column as Int32 with the value 3 and that operator.
                SetFilter(TABLE_NAME, "DataMappingRecordTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

End Class
