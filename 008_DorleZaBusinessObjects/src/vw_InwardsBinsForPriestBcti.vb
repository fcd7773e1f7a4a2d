#Region "Using directives"

Imports DorleZa.DapperObjects
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports DorleZa.Models
Imports Torvovia.CoolstoreMap
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Collections.Generic
#End Region

<DataContract()>
Partial Public Class vw_InwardsBinsForPriestBcti
#Region "Declares"

    Private mSysArgs As ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' TABLE_NAME serves as the table key for every filter in FilterArguments and as the FROM
    ''' target in OpenRecordSelect, so it must equal the view name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_InwardsBinsForPriestBcti"

    ''' <summary>
    ''' Maps a member of this class to its view column name for filter expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Dim name As String = ""

        Select Case m.Name
            Case "InwardsReceiptNumber" : name = "InwardsReceiptNumber"
            Case "ExternalLoadRef" : name = "ExternalLoadRef"
            Case "SupplierId" : name = "SupplierId"
            Case "ReceiptedDate" : name = "ReceiptedDate"
            Case "Quantity" : name = "Quantity"
            Case "TippedPackrunId" : name = "TippedPackrunId"
            ' The property is named PaymentRunId but the view column is PaymentRunID. This is the
            ' only entry whose member name and column name differ, and the filter setters,
            ' FieldNames and both SELECT texts all use the PaymentRunID spelling.
            Case "PaymentRunId" : name = "PaymentRunID"
            Case "VarietyId" : name = "VarietyId"
            Case "PackDate" : name = "PackDate"
            ' Any member not listed here throws NotSupportedException. A column added to the view
            ' must also get a Case here before it can be used in a filter expression.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return name
    End Function
#End Region

#Region "Table Properties"
    Public Overrides Function ToString() As String
        '-- this avoids the ajax.net excption when the ajax.net app trys to serialise this
        Return Me.GetType.Name
    End Function
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

#Region "Table Methods"


    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) _
           As System.Data.DataTable

        Dim commandText As String = String.Empty
        Dim whereClause As String
        ' No ORDER BY is added, so SQL Server returns rows in no guaranteed order. Callers needing
        ' a stable order must sort the result.
        Dim orderByClause As String = String.Empty
        Dim dt As System.Data.DataTable
        ' The column order here defines the DataTable column order that ListAsDataTableColumnIndex
        ' and FieldNames.ToArray follow.
        commandText = "SELECT  dbo.vw_InwardsBinsForPriestBcti.InwardsReceiptNumber, dbo.vw_InwardsBinsForPriestBcti.ExternalLoadRef, " & _
    "dbo.vw_InwardsBinsForPriestBcti.SupplierId, dbo.vw_InwardsBinsForPriestBcti.ReceiptedDate, dbo.vw_InwardsBinsForPriestBcti.Quantity, " & _
    "dbo.vw_InwardsBinsForPriestBcti.TippedPackrunId, dbo.vw_InwardsBinsForPriestBcti.PaymentRunID, dbo.vw_InwardsBinsForPriestBcti.VarietyId, " & _
    "dbo.vw_InwardsBinsForPriestBcti.PackDate FROM dbo.vw_InwardsBinsForPriestBcti"
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The command runs on the connection settings and transaction captured at
            ' construction, and the Using block disposes the command once the table is filled.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, _
                                                   mdbTransaction, _
                                                   filterArgs, _
                                                   commandText, _
                                                   whereClause, _
                                                   String.Empty, _
                                                   orderByClause)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the inner message, not the original
            ' exception type, so handlers must catch Exception rather than a database-specific
            ' type.
            Throw New Exception(ex.Message)
        End Try
    End Function
#End Region

#Region "Enumerations"

    ''' <summary>
    ''' These values are column ordinals into the table returned by ListAsDataTable, so the order
    ''' must match the SELECT column order. For example, PackDate = 8 reads the ninth column.
    ''' Reordering either list without the other breaks index-based reads.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex

        InwardsReceiptNumber
        ExternalLoadRef
        SupplierId
        ReceiptedDate
        Quantity
        TippedPackrunId
        PaymentRunId
        VarietyId
        PackDate

    End Enum
#End Region

#Region "Constructors"

    ''' <summary>
    ''' Every query from this instance joins this transaction. The caller owns the transaction and
    ''' must commit or roll it back.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
#End Region

#Region "Filter Arguments Helper"

    '================================================================
    ' FilterArguments
    '	- a strongly typed object that is used to pass filter arguments into 
    '		the ListAsDataTable Function for this table
    '================================================================
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Setting the filter value for the InwardsReceiptNumber field.
        ''' </summary>
        ''' <param name="arithOperator">Default to = if nothing is passed.</param>
        ''' <remarks>
        ''' <code>
        ''' Examples:
        ''' args.InwardsReceiptNumber() = "String"
        ''' args.InwardsReceiptNumber("IN") = String
        ''' </code>
        ''' </remarks>
        <System.ComponentModel.DisplayName("False")> _
        <Torvovia.Interfaces.RadPropertyKey("vw_InwardsBinsForPriestBcti", "InwardsReceiptNumber")> _
        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Each key string here must equal a column name in the SELECT, and the getter and
                ' setter must use the same key to read back what was set.
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Setting the filter value for the ExternalLoadRef field.
        ''' </summary>
        ''' <param name="arithOperator">Default to = if nothing is passed.</param>
        ''' <remarks>
        ''' <code>
        ''' Examples:
        ''' args.ExternalLoadRef() = "String"
        ''' args.ExternalLoadRef("IN") = String
        ''' </code>
        ''' </remarks>
        Public Property ExternalLoadRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ExternalLoadRef")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ExternalLoadRef", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Setting the filter value for the SupplierId field.
        ''' </summary>
        ''' <param name="arithOperator">Default to = if nothing is passed.</param>
        ''' <remarks>
        ''' <code>
        ''' Examples:
        ''' args.SupplierId() = Integer
        ''' args.SupplierId("IN") = Integer
        ''' Related Functions:
        ''' args.SupplierIds
        ''' </code>
        ''' </remarks>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "SupplierId")
            End Get
            Set(ByVal Value As System.Int32)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' This writes to the SupplierId column, the same column as the single-value
                ' SupplierId property, and passes SupplierIds as its own filter key.
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        ''' <summary>
        ''' Setting the filter value for the ReceiptedDate field.
        ''' </summary>
        ''' <param name="arithOperator">Default to = if nothing is passed.</param>
        ''' <remarks>
        ''' <code>
        ''' Examples:
        ''' args.ReceiptedDate() = System.DateTime
        ''' args.ReceiptedDate("IN") = System.DateTime
        ''' Related Functions:
        ''' args.ReceiptedDateRangeSet
        ''' </code>
        ''' </remarks>
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "ReceiptedDate")
            End Get
            Set(ByVal Value As System.DateTime)
                SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This filters the ReceiptedDate column, the same column as the ReceiptedDate property.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Setting the filter value for the Quantity field.
        ''' </summary>
        ''' <param name="arithOperator">Default to = if nothing is passed.</param>
        ''' <remarks>
        ''' <code>
        ''' Examples:
        ''' args.Quantity() = Integer
        ''' args.Quantity("IN") = Integer
        ''' </code>
        ''' </remarks>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "Quantity")
            End Get
            Set(ByVal Value As System.Int32)
                SetFilter(TABLE_NAME, "Quantity", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Setting the filter value for the TippedPackrunId field.
        ''' </summary>
        ''' <param name="arithOperator">Default to = if nothing is passed.</param>
        ''' <remarks>
        ''' <code>
        ''' Examples:
        ''' args.TippedPackrunId() = Integer
        ''' args.TippedPackrunId("IN") = Integer
        ''' Related Functions:
        ''' args.TippedPackrunIds
        ''' </code>
        ''' </remarks>
        Public Property TippedPackrunId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "TippedPackrunId")
            End Get
            Set(ByVal Value As System.Int32)
                SetFilter(TABLE_NAME, "TippedPackrunId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property TippedPackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' This targets the TippedPackrunId column, the same column as the single-value
                ' TippedPackrunId property.
                SetFilter(TABLE_NAME, "TippedPackrunId", DbType.Int32, value, arithOperator, "TippedPackrunIds", "TippedPackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' Setting the filter value for the PaymentRunId field.
        ''' </summary>
        ''' <param name="arithOperator">Default to = if nothing is passed.</param>
        ''' <remarks>
        ''' <code>
        ''' Examples:
        ''' args.PaymentRunId() = Integer
        ''' args.PaymentRunId("IN") = Integer
        ''' Related Functions:
        ''' args.PaymentRunIds
        ''' </code>
        ''' </remarks>
        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                ' This uses the PaymentRunID key to match the setter and the view column, not the
                ' property's spelling.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "PaymentRunID")
            End Get
            Set(ByVal Value As System.Int32)
                SetFilter(TABLE_NAME, "PaymentRunID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PaymentRunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' The key is PaymentRunID, with the view's casing, like the single-value
                ' PaymentRunId property.
                SetFilter(TABLE_NAME, "PaymentRunID", DbType.Int32, value, arithOperator, "PaymentRunIds", "PaymentRunIds")
            End Set
        End Property

        ''' <summary>
        ''' Setting the filter value for the VarietyId field.
        ''' </summary>
        ''' <param name="arithOperator">Default to = if nothing is passed.</param>
        ''' <remarks>
        ''' <code>
        ''' Examples:
        ''' args.VarietyId() = Integer
        ''' args.VarietyId("IN") = Integer
        ''' Related Functions:
        ''' args.VarietyIds
        ''' </code>
        ''' </remarks>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "VarietyId")
            End Get
            Set(ByVal Value As System.Int32)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' Setting the filter value for the PackDate field.
        ''' </summary>
        ''' <param name="arithOperator">Default to = if nothing is passed.</param>
        ''' <remarks>
        ''' <code>
        ''' Examples:
        ''' args.PackDate() = System.DateTime
        ''' args.PackDate("IN") = System.DateTime
        ''' Related Functions:
        ''' args.PackDateRangeSet
        ''' </code>
        ''' </remarks>
        Public Property PackDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "PackDate")
            End Get
            Set(ByVal Value As System.DateTime)
                SetFilter(TABLE_NAME, "PackDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This filters the PackDate column, the same column as the PackDate property.
        ''' </summary>
        Public Sub PackDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(TABLE_NAME, "PackDate", fromDate, toDate)
        End Sub

    End Class
#End Region

#Region "Field Names Class"
    Public class FieldNames
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ExternalLoadRef As String = "ExternalLoadRef"
        Public Const SupplierId As String = "SupplierId"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const Quantity As String = "Quantity"
        Public Const TippedPackrunId As String = "TippedPackrunId"
        ''' <summary>
        ''' The constant name is PaymentRunId but its value is the view's spelling, PaymentRunID.
        ''' </summary>
        Public Const PaymentRunId As String = "PaymentRunID"
        Public Const VarietyId As String = "VarietyId"
        Public Const PackDate As String = "PackDate"
        ''' <summary>
        ''' This must list the same columns, in the same order, as the SELECT in ListAsDataTable.
        ''' The table name comes from TABLE_NAME, so renaming the view needs only that constant.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
            " InwardsReceiptNumber, ExternalLoadRef, SupplierId, ReceiptedDate, Quantity, TippedPackrunId, " & _
            "PaymentRunID, VarietyId, PackDate FROM dbo." & TABLE_NAME

        ''' <summary>
        ''' The returned order matches ListAsDataTableColumnIndex, so ToArray()(i) is the name of
        ''' column i. For example, ToArray()(6) is "PaymentRunID".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() _
                {InwardsReceiptNumber, ExternalLoadRef, SupplierId, ReceiptedDate, Quantity, TippedPackrunId, _
                PaymentRunId, VarietyId, PackDate}
        End Function


    End Class
#End Region


End Class
