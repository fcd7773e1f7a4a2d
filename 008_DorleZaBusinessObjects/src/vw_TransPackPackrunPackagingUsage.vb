' Reads rows of the dbo.vw_TransPackPackrunPackagingUsage view into a DataTable, filtered by
' criteria the caller records on the nested FilterArguments and by a batch/location tracking
' switch. FilterArguments setters store field, DbType, value and operator under this view's name.
' ListAsDataTable turns those into WHERE text, appends the tracking condition and runs the query
' through Torvovia.Core.Data, using the system arguments and transaction kept from the
' constructor. FieldNames, GetPropertysFieldName and ListAsDataTableColumnIndex name and index the
' same seven columns as the SELECT list, so a column change must be made in all of them.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.CustomCode.VBCustomCode
Imports System.Runtime.Serialization
Imports Torvovia.Core.Validator

<DataContract>
Public Class vw_TransPackPackrunPackagingUsage


    ''' <summary>
    ''' Used both as TableName and as the key under which FilterArguments stores every filter, which
    ''' ties the criteria to this view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_TransPackPackrunPackagingUsage"

    ''' <summary>
    ''' Set only by the constructor and passed with mdbTransaction to every data call made in
    ''' ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Handed unchanged, together with mSysArgs, to CreateCommand and ExecuteDataTable.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
   
#Region "Filter Property Name Retrieval"

    ''' <summary>
    ''' Maps a FilterArguments property name to the view column it filters, so that filter
    ''' expressions written against properties can be turned into column names. Only the seven view
    ''' columns are accepted. Any other member, such as TableName, raises NotSupportedException
    ''' naming that member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name

            Case "TransHeaderId"

                Return FieldNames.TransHeaderId
            Case "TransactionDate"

                Return FieldNames.TransactionDate
            Case "TransTypeId"

                Return FieldNames.TransTypeId
            Case "FacilityId"

                Return FieldNames.FacilityId
            Case "Quantity"

                Return FieldNames.Quantity
            Case "PackagingMaterialId"

                Return FieldNames.PackagingMaterialId
            ' The property is spelled "PackrunId" but the column constant is "PackrunID", which
            ' matches the casing used in the SELECT.
            Case "PackrunId"

                Return FieldNames.PackrunId
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Returns the bare type name, for example "vw_TransPackPackrunPackagingUsage", and no row
    ''' data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

   

  
    ''' <summary>
    ''' Selects the seven view columns and adds the WHERE text made from filterArgs plus a tracking
    ''' condition chosen by batchLocationTrackedInventory. It then returns the filled DataTable,
    ''' whose column positions match ListAsDataTableColumnIndex.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, ByVal batchLocationTrackedInventory As Boolean) As System.Data.DataTable
        'LOAD all fields you want in your list here
        Dim selectStatement As String = "SELECT " & _
            " dbo.vw_TransPackPackrunPackagingUsage.TransHeaderId, dbo.vw_TransPackPackrunPackagingUsage.TransactionDate, dbo.vw_TransPackPackrunPackagingUsage.TransTypeId, dbo.vw_TransPackPackrunPackagingUsage.FacilityId, dbo.vw_TransPackPackrunPackagingUsage.Quantity," & _
            " dbo.vw_TransPackPackrunPackagingUsage.PackagingMaterialId, dbo.vw_TransPackPackrunPackagingUsage.PackrunID" & _
            " FROM dbo.vw_TransPackPackrunPackagingUsage"

        ' The filter clause text comes entirely from the criteria recorded on filterArgs. The
        ' tracking condition below is joined to it with AND.
        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


        ' BatchTracking and LocationTracking are tested here but never selected, so the view must
        ' expose them even though they are absent from the result. When true, a row passes if
        ' either flag is 1; for example 1 and 0 passes. When false, a row passes only if neither
        ' flag is 1; for example 0 and 0 passes but 1 and 0 is dropped. Under SQL comparison rules
        ' a NULL flag fails "<> 1", so the false branch also drops rows with a NULL flag.
        If batchLocationTrackedInventory = True Then
            whereStatement &= " AND ((BatchTracking = 1 Or LocationTracking = 1) Or (BatchTracking = 1 Or LocationTracking = 1))"

        Else
            whereStatement &= " AND ((BatchTracking <> 1 AND LocationTracking <> 1) AND (BatchTracking <> 1 AND LocationTracking <> 1))"
        End If


        ' Both values are passed empty, so this method adds no sort or grouping of its own.
        Dim orderByStatement As String = String.Empty
        Dim groupByStatement As String = String.Empty
        Try
            Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereStatement, orderByStatement, groupByStatement) 'NOTE - for paged queries you MUST use the parameter order by to create the paged order by, not the one on the command object
                ' ExecuteDataTable fills the table inside the Using block. A DataTable keeps its
                ' rows without the command, so disposing the command on return leaves the result
                ' intact.
                Dim ListDataTable As System.Data.DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
                Return ListDataTable
            End Using
        Catch ex As Exception
            ' Any failure while building or running the command reaches the caller as a plain
            ' Exception carrying the same message. The original exception type is not kept.
            Throw New Exception(ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Only stores the system arguments and the transaction that ListAsDataTable later passes to
    ''' each data call. Nothing is opened or queried here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New()
        'Set the ISystemArguments first
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Holds the filter criteria for this view. Each setter records its value under TABLE_NAME and
    ''' a FieldNames column through the base class. The optional arithOperator index, which defaults
    ''' to "=", selects the comparison; for example, FacilityId("&gt;=") = 3 records FacilityId with
    ''' operator "&gt;=" and value 3.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments


        ''' <summary>
        ''' Only this property carries the RadPropertyKey and DisplayName attributes; the other
        ''' filter properties have none. Its getter reads back the value recorded for the column.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.TransHeaderId), System.ComponentModel.DisplayName("False")>
        Public Property TransHeaderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TransHeaderId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TransHeaderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The list form targets the same TransHeaderId column as the single-value property. It
        ''' passes the list, the operator and two extra name strings to SetFilter.
        ''' </summary>
        Public WriteOnly Property TransHeaderIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.TransHeaderId, DbType.Int32, value, arithOperator, "TransHeaderIds", "TransHeaderIds")
            End Set
        End Property


        ''' <summary>
        ''' TransactionDate is sent as DbType.DateTime. TransactionDateRangeSet below bounds a
        ''' period without choosing an operator.
        ''' </summary>
        Public Property TransactionDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.TransactionDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.TransactionDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Hands both ends of the range for TransactionDate to SetDateRange. How the bounds are
        ''' compared is decided by the base class.
        ''' </summary>
        Public Sub TransactionDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(TABLE_NAME, FieldNames.TransactionDate, fromDate, toDate)
        End Sub


        Public Property TransTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TransTypeId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TransTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property TransTypeIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.TransTypeId, DbType.Int32, value, arithOperator, "TransTypeIds", "TransTypeIds")
            End Set
        End Property


        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property


        ''' <summary>
        ''' Quantity is a Decimal filter sent as DbType.Decimal. Unlike the id columns, it has no
        ''' list setter.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackagingMaterialIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator, "PackagingMaterialIds", "PackagingMaterialIds")
            End Set
        End Property


        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column-name constants shared by the filter properties, GetPropertysFieldName and the select
    ''' text.
    ''' </summary>
    Public Class FieldNames


        Public Const TransHeaderId As String = "TransHeaderId"
        Public Const TransactionDate As String = "TransactionDate"
        Public Const TransTypeId As String = "TransTypeId"
        Public Const FacilityId As String = "FacilityId"
        Public Const Quantity As String = "Quantity"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const PackrunId As String = "PackrunID"
        ''' <summary>
        ''' Selects the same seven columns in the same order as ListAsDataTable, but with
        ''' unqualified names and without the tracking condition.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  TransHeaderId, TransactionDate, TransTypeId, FacilityId, Quantity, PackagingMaterialId, PackrunID FROM dbo.vw_TransPackPackrunPackagingUsage"

        ''' <summary>
        ''' Returns the column names in SELECT order, so index i here matches
        ''' ListAsDataTableColumnIndex value i.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {TransHeaderId, TransactionDate, TransTypeId, FacilityId, Quantity, PackagingMaterialId, PackrunId}
        End Function
    End Class
    ''' <summary>
    ''' Gives the column positions in the DataTable returned by ListAsDataTable; for example,
    ''' row(ListAsDataTableColumnIndex.Quantity) reads column 4. Reordering the SELECT would make
    ''' these point at the wrong columns.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        TransHeaderId = 0
        TransactionDate = 1
        TransTypeId = 2
        FacilityId = 3
        Quantity = 4
        PackagingMaterialId = 5
        PackrunId = 6
    End Enum

End Class
