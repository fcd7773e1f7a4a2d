' Reads rows of the database view vw_MasterPurchaseOrderReceipted into a DataTable and names its
' columns for callers. Callers build filters by setting properties on the nested FilterArguments,
' including a from-to range on DeletedDate. ListAsDataTable turns those filters into a WHERE
' clause and runs a fixed SELECT through the Torvovia.Core.Data helpers, using the system
' arguments and transaction kept from the constructor. That SELECT returns six columns and leaves
' out DeletedDate, which can still be filtered on and which FieldNames and OpenRecordSelect do
' include. The product column is spelled ProductID throughout.
Imports Torvovia.Core

<System.Runtime.Serialization.DataContract>
Public Class vw_MasterPurchaseOrderReceipted

    ''' <summary>
    ''' Returned by TableName and passed as the table key by every FilterArguments property.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_MasterPurchaseOrderReceipted"

    ''' <summary>
    ''' Maps a member's Name to its view column. ProductId maps to ProductID with a capital D, the
    ''' spelling the SELECT and the filters use. Any other name, such as TableName, throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "MasterPurchaseOrderId"
                Return "MasterPurchaseOrderId"
            Case "ProductId"
                Return "ProductID"
            Case "PalletTypeId"
                Return "PalletTypeId"
            Case "Packs"
                Return "Packs"
            Case "Quantity"
                Return "Quantity"
            Case "PricePerUnit"
                Return "PricePerUnit"
            Case "DeletedDate"
                Return "DeletedDate"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs the fixed SELECT with the conditions held in filterArgs and returns the rows. The FROM
    ''' and ORDER BY parts are passed empty, so no ordering is requested.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable


        ' Selects six columns, MasterPurchaseOrderId through PricePerUnit. DeletedDate is not
        ' among them, so a DeletedDate filter narrows the rows without the date appearing in the
        ' result.
        Dim selectStatement As String = "SELECT  dbo.vw_MasterPurchaseOrderReceipted.MasterPurchaseOrderId, dbo.vw_MasterPurchaseOrderReceipted.ProductID, dbo.vw_MasterPurchaseOrderReceipted.PalletTypeId, dbo.vw_MasterPurchaseOrderReceipted.Packs, dbo.vw_MasterPurchaseOrderReceipted.Quantity, dbo.vw_MasterPurchaseOrderReceipted.PricePerUnit FROM dbo.vw_MasterPurchaseOrderReceipted"
        Dim fromStatement As String = String.Empty
        Dim whereStatement As String
        Dim orderByStatement As String = String.Empty

        ' The WHERE text comes from filterArgs, and filterArgs is also handed to CreateCommand
        ' with it.
        whereStatement = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim dt As DataTable
        Try
            ' The command is disposed after the table is filled. The stored system arguments and
            ' transaction go to both helper calls.
            Using cm As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, selectStatement, whereStatement, fromStatement, orderByStatement)
                dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, cm)
            End Using
            Return dt
        Catch ex As System.Exception
            Throw New System.Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Only stores the system arguments and transaction for later queries; no database work happens
    ''' here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Collects filter conditions for ListAsDataTable. Setters record the column, DbType, value and
    ''' operator via the base class, and getters read the recorded value back.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Only this property carries the DisplayName and RadPropertyKey attributes, and
        ''' RadPropertyKey names this view and column.
        ''' </summary>
        <System.ComponentModel.DisplayName("False"), Torvovia.Interfaces.RadPropertyKey("vw_MasterPurchaseOrderReceipted", "MasterPurchaseOrderId")>
        Public Property MasterPurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "MasterPurchaseOrderId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "MasterPurchaseOrderId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property MasterPurchaseOrderIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' Write-only list form that filters MasterPurchaseOrderId against several values,
                ' passing MasterPurchaseOrderIds twice as extra names to SetFilter.
                SetFilter(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "MasterPurchaseOrderId", DbType.Int32, value, arithOperator, "MasterPurchaseOrderIds", "MasterPurchaseOrderIds")
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The filter uses the ProductID spelling, matching the SELECT and FieldNames, even
                ' though the property is named ProductId.
                Return GetFilterValue(Of Integer)(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "ProductID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "PalletTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Packs is filtered as an Integer with DbType.Int32, while Quantity and PricePerUnit below
        ''' are Decimal.
        ''' </summary>
        Public Property Packs(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "Packs", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "Packs", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "Quantity", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "PricePerUnit", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "PricePerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the fallback handed to GetFilterValue, in place of the 0 used
                ' by the numeric filters.
                Return GetFilterValue(Of Date)(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Records a single comparison on DeletedDate. For example, DeletedDate("<") =
                ' someDate records a less-than test in place of the default equality.
                SetFilter(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange, as an alternative to
        ''' a single-operator test. To cover one period, pass its start as fromDate and its end as
        ''' toDate.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(vw_MasterPurchaseOrderReceipted.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


    End Class

    ''' <summary>
    ''' Column-name constants. ProductId holds ProductID, the view's spelling.
    ''' </summary>
    Public Class FieldNames
        Public Const MasterPurchaseOrderId As String = "MasterPurchaseOrderId"
        Public Const ProductId As String = "ProductID"
        Public Const PalletTypeId As String = "PalletTypeId"
        Public Const Packs As String = "Packs"
        Public Const Quantity As String = "Quantity"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const DeletedDate As String = "DeletedDate"
        ''' <summary>
        ''' Unlike the ListAsDataTable SELECT, this lists all seven columns including DeletedDate,
        ''' and it has no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  MasterPurchaseOrderId, ProductID, PalletTypeId, Packs, Quantity, PricePerUnit, DeletedDate FROM dbo.vw_MasterPurchaseOrderReceipted"

        ''' <summary>
        ''' Builds a new array on each call, holding the seven FieldNames in declaration order.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {MasterPurchaseOrderId, ProductId, PalletTypeId, Packs, Quantity, PricePerUnit, DeletedDate}
        End Function
    End Class

    ''' <summary>
    ''' Numbered 0 to 6 in the same order as FieldNames.ToArray.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        MasterPurchaseOrderId = 0
        ProductId = 1
        PalletTypeId = 2
        Packs = 3
        Quantity = 4
        PricePerUnit = 5
        DeletedDate = 6
    End Enum

End Class
