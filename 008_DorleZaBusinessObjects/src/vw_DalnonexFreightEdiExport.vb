' Reads the rows of the database view vw_DalnonexFreightEdiExport into a DataTable and gives
' callers the names, positions and filter setters for its twelve columns. A caller fills a
' FilterArguments instance, whose properties record conditions on view columns through the base
' class. The caller then passes it to ListAsDataTable on an instance built with system arguments
' and a transaction, where the filter becomes a WHERE clause appended to a fixed SELECT.
' GetPropertysFieldName, FieldNames, the SELECT text and ListAsDataTableColumnIndex each list the
' same columns, so they must stay aligned with the view and with each other.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports System.Windows.Forms
Imports Torvovia.Interfaces

''' <summary>
''' Each instance holds only the system arguments and transaction given to its constructor, and
''' ListAsDataTable passes both to every command it creates and runs.
''' </summary>
<DataContract()> _
Public Class vw_DalnonexFreightEdiExport
 
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' FilterArguments tags every condition with this name, so filters resolve against this view
    ''' rather than another table.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DalnonexFreightEdiExport"

    ''' <summary>
    ''' Maps a property's member name to its view column name; only DespatchId differs, mapping to
    ''' "DespatchID" in upper case. For example, a MemberInfo for PackrunId yields "PackrunId". A
    ''' new filterable property needs a new case here, or it lands in Case Else.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim name = m.Name

        Select Case name
            Case "DespatchId"
                Return "DespatchID"
            Case "DespatchRef"
                Return "DespatchRef"
            Case "OrderNumber"
                Return "OrderNumber"
            Case "Barcode"
                Return "Barcode"
            Case "ProductCode"
                Return "ProductCode"
            Case "ProductDescription"
                Return "ProductDescription"
            Case "NettWeight"
                Return "NettWeight"
            Case "GrossWeight"
                Return "GrossWeight"
            Case "PackrunId"
                Return "PackrunId"
            Case "PalletNumber"
                Return "PalletNumber"
            Case "Quantity"
                Return "Quantity"
            Case "ExternalProductBarCode"
                Return "ExternalProductBarCode"
            Case Else
                ' Unmapped member names fail immediately instead of passing an unknown column into
                ' a filter expression.
                Throw New NotSupportedException("Using the property '" & name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Uses the runtime type, so a derived class would report its own name rather than this one.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the WHERE text from filterArgs, lets the Torvovia data layer assemble a command from
    ''' the fixed SELECT plus that text, and returns the resulting table. Group-by and order-by are
    ''' always passed as empty strings, so row order is whatever the database returns.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim filter As String
        Dim groupBys As String = String.Empty
        Dim orderBys As String = String.Empty
        ' Column order here defines the DataTable's column positions that
        ' ListAsDataTableColumnIndex relies on; reordering this list breaks index-based reads.
        Dim sqlCmd As String = "SELECT  dbo.vw_DalnonexFreightEdiExport.DespatchID, dbo.vw_DalnonexFreightEdiExport.DespatchRef, dbo.vw_DalnonexFreightEdiExport.OrderNumber, dbo.vw_DalnonexFreightEdiExport.Barcode, dbo.vw_DalnonexFreightEdiExport.ProductCode, dbo.vw_DalnonexFreightEdiExport.ProductDescription, dbo.vw_DalnonexFreightEdiExport.NettWeight, dbo.vw_DalnonexFreightEdiExport.GrossWeight, dbo.vw_DalnonexFreightEdiExport.PackrunId, dbo.vw_DalnonexFreightEdiExport.PalletNumber, dbo.vw_DalnonexFreightEdiExport.Quantity, dbo.vw_DalnonexFreightEdiExport.ExternalProductBarCode FROM dbo.vw_DalnonexFreightEdiExport"
        ' The filter text is built before the command, and filterArgs is also handed to
        ' CreateCommand alongside it.
        filter = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command once the table has been read; the returned
            ' DataTable does not depend on the command staying alive.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlCmd, filter, groupBys, orderBys)
                Dim IDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
                Return IDataTable
            End Using
        Catch ex As Exception
            ' Only the message survives, so callers see a plain System.Exception, never the
            ' original exception type or its stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both values are stored as given and reused by every later ListAsDataTable call on this
    ''' instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Each property takes an optional comparison operator, "=" by default, and stores one
    ''' condition per view column through the base class's SetFilter. Its getter reads back the
    ''' stored value, or a type default when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only DespatchId carries a RadPropertyKey, linking it to the view name and the upper-case
        ''' column "DespatchID".
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey("vw_DalnonexFreightEdiExport", "DespatchID")>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no DespatchID condition has been set, so 0 cannot be told apart
                ' from no filter.
                Return GetFilterValue(Of Integer)(vw_DalnonexFreightEdiExport.TABLE_NAME, "DespatchID", 0)
            End Get
            Set(ByVal Value As Integer)
                ' Setting DespatchId(">=") = 100 records the value 100, typed Int32, with operator
                ' ">=" against DespatchID.
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "DespatchID", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form for the same DespatchID column; it passes the extra name
        ''' "DespatchIds" twice to the SetFilter overload that takes a list.
        ''' </summary>
        <DisplayName("False")>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "DespatchID", DbType.Int32, Value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property
        <DisplayName("False")>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Unset string filters read back as an empty string.
                Return GetFilterValue(Of String)(vw_DalnonexFreightEdiExport.TABLE_NAME, "DespatchRef", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "DespatchRef", DbType.String, Value, arithOperator)
            End Set
        End Property
        <DisplayName("False")>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DalnonexFreightEdiExport.TABLE_NAME, "OrderNumber", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "OrderNumber", DbType.String, Value, arithOperator)
            End Set
        End Property
        <DisplayName("False")>
        Public Property Barcode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DalnonexFreightEdiExport.TABLE_NAME, "Barcode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "Barcode", DbType.String, Value, arithOperator)
            End Set
        End Property
        <DisplayName("False")>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DalnonexFreightEdiExport.TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "ProductCode", DbType.String, Value, arithOperator)
            End Set
        End Property
        <DisplayName("False")>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DalnonexFreightEdiExport.TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "ProductDescription", DbType.String, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Weights are filtered as DbType.Decimal, and an unset weight reads back as 0.
        ''' </summary>
        <DisplayName("False")>
        Public Property NettWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_DalnonexFreightEdiExport.TABLE_NAME, "NettWeight", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "NettWeight", DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        <DisplayName("False")>
        Public Property GrossWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_DalnonexFreightEdiExport.TABLE_NAME, "GrossWeight", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "GrossWeight", DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PackrunId follows the same Int32 pattern as DespatchId, with a list form in PackrunIds
        ''' below.
        ''' </summary>
        <DisplayName("False")>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DalnonexFreightEdiExport.TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "PackrunId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a list of values for PackrunId with the operator given, alongside the single-value
        ''' PackrunId property.
        ''' </summary>
        <DisplayName("False")>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "PackrunId", DbType.Int32, Value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property
        <DisplayName("False")>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DalnonexFreightEdiExport.TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "PalletNumber", DbType.String, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Quantity is filtered as Int32, not Decimal, unlike the weights.
        ''' </summary>
        <DisplayName("False")>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DalnonexFreightEdiExport.TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "Quantity", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The last filter column, matching the last entry in FieldNames and index 11 of the column
        ''' enum.
        ''' </summary>
        <DisplayName("False")>
        Public Property ExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DalnonexFreightEdiExport.TABLE_NAME, "ExternalProductBarCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_DalnonexFreightEdiExport.TABLE_NAME, "ExternalProductBarCode", DbType.String, Value, arithOperator)
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Column names as constants, so callers can refer to view columns without hand-typed strings;
    ''' DespatchId again maps to "DespatchID".
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const Barcode As String = "Barcode"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const NettWeight As String = "NettWeight"
        Public Const GrossWeight As String = "GrossWeight"
        Public Const PackrunId As String = "PackrunId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const Quantity As String = "Quantity"
        Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
        ''' <summary>
        ''' Same columns in the same order as ListAsDataTable's SELECT, but unqualified by view name
        ''' and with no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, DespatchRef, OrderNumber, Barcode, ProductCode, ProductDescription, NettWeight, GrossWeight, PackrunId, PalletNumber, Quantity, ExternalProductBarCode FROM dbo.vw_DalnonexFreightEdiExport"

        ''' <summary>
        ''' Returns a new array on each call, in the same order as the SELECT list and the column
        ''' enum.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {
                       DespatchId,
                       DespatchRef,
                       OrderNumber,
                       Barcode,
                       ProductCode,
                       ProductDescription,
                       NettWeight,
                       GrossWeight,
                       PackrunId,
                       PalletNumber,
                       Quantity,
                       ExternalProductBarCode
        }
        End Function
    End Class
    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable from ListAsDataTable. For example,
    ''' reading a row at index ListAsDataTableColumnIndex.NettWeight reads column 6, which is
    ''' NettWeight only while the SELECT order is unchanged.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        DespatchId = 0
        DespatchRef = 1
        OrderNumber = 2
        Barcode = 3
        ProductCode = 4
        ProductDescription = 5
        NettWeight = 6
        GrossWeight = 7
        PackrunId = 8
        PalletNumber = 9
        Quantity = 10
        ExternalProductBarCode = 11
    End Enum

End Class
