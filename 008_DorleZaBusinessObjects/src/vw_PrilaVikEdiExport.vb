' Reads rows from the database view dbo.vw_PrilaVikEdiExport into a DataTable and lets callers
' narrow them with per-column conditions. An instance is built with system arguments and a
' transaction, and ListAsDataTable joins a fixed SELECT with a WHERE clause built from a filter
' object before running both through the Torvovia.Core.Data helpers. The nested FilterArguments
' stores each condition under TABLE_NAME and a FieldNames constant. FieldNames holds the
' column-name strings that filters, GetPropertysFieldName and the column-index enum all rely on.
' The usual order is to construct the class, fill a FilterArguments, then call ListAsDataTable.
Option Strict On
Option Explicit On

Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.Interfaces.DapperAttributes
Imports DorleZa.Interfaces.DapperQueryImplementations

''' <summary>
''' DataContractSerializer only writes members marked DataMember, and nothing in this class is
''' marked, so the stored system arguments and transaction are not serialized with an instance.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()>
Public Class vw_PrilaVikEdiExport
    ''' <summary>
    ''' Set only by the constructor and passed unchanged to both CreateCommand and ExecuteDataTable,
    ''' so every query from one instance runs with the same system arguments.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Handed to both data helpers so the query joins the caller's transaction. This class never
    ''' commits, rolls back or disposes it, so its lifetime stays with whoever created it.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Translates a member that a filter expression refers to into the view's column name. Only the
    ''' member's Name is read, so a member named "Qty" on any other type maps the same way, and a
    ''' null MemberInfo fails at m.Name with a NullReferenceException before the Select Case is
    ''' reached.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name
        ' The cases cover the same 29 names that FieldNames.ToArray returns. A column added to the
        ' view needs a case here as well, otherwise filtering on it ends in the
        ' NotSupportedException below.
        Select Case propertyName
            ' The returned text can differ from the member name in casing: "DespatchId" gives
            ' "DespatchID", which is the spelling used in the SQL.
            Case "DespatchId"
                Return vw_PrilaVikEdiExport.FieldNames.DespatchId
            Case "OrderId"
                Return vw_PrilaVikEdiExport.FieldNames.OrderId
            Case "LineType"
                Return vw_PrilaVikEdiExport.FieldNames.LineType
            Case "ContainerLineNo"
                Return vw_PrilaVikEdiExport.FieldNames.ContainerLineNo
            Case "BookingRefNo"
                Return vw_PrilaVikEdiExport.FieldNames.BookingRefNo
            Case "StockGroup"
                Return vw_PrilaVikEdiExport.FieldNames.StockGroup
            Case "Size"
                Return vw_PrilaVikEdiExport.FieldNames.Size
            Case "BrandName"
                Return vw_PrilaVikEdiExport.FieldNames.BrandName
            Case "PackType"
                Return vw_PrilaVikEdiExport.FieldNames.PackType
            Case "PalletType"
                Return vw_PrilaVikEdiExport.FieldNames.PalletType
            Case "Qty"
                Return vw_PrilaVikEdiExport.FieldNames.Qty
            Case "ContainerTypeCode"
                Return vw_PrilaVikEdiExport.FieldNames.ContainerTypeCode
            Case "ContainerSize"
                Return vw_PrilaVikEdiExport.FieldNames.ContainerSize
            Case "ContainerNumber"
                Return vw_PrilaVikEdiExport.FieldNames.ContainerNumber
            Case "PortOfDischarge"
                Return vw_PrilaVikEdiExport.FieldNames.PortOfDischarge
            Case "GrowerCode"
                Return vw_PrilaVikEdiExport.FieldNames.GrowerCode
            Case "LineComment"
                Return vw_PrilaVikEdiExport.FieldNames.LineComment
            ' Another casing change: "EntryDetId" maps to "EntryDetID".
            Case "EntryDetId"
                Return vw_PrilaVikEdiExport.FieldNames.EntryDetId
            ' Returns the bare "LineNo" constant without square brackets, unlike the bracketed
            ' [LineNo] in the ListAsDataTable SELECT.
            Case "LineNo"
                Return vw_PrilaVikEdiExport.FieldNames.LineNo
            Case "SealNumber"
                Return vw_PrilaVikEdiExport.FieldNames.SealNumber
            Case "NewLineIndicator"
                Return vw_PrilaVikEdiExport.FieldNames.NewLineIndicator
            Case "OriginalQty"
                Return vw_PrilaVikEdiExport.FieldNames.OriginalQty
            Case "SplitLinesCounter"
                Return vw_PrilaVikEdiExport.FieldNames.SplitLinesCounter
            Case "CountOfSplitLines"
                Return vw_PrilaVikEdiExport.FieldNames.CountOfSplitLines
            Case "NotUsed"
                Return vw_PrilaVikEdiExport.FieldNames.NotUsed
            Case "DataLogger"
                Return vw_PrilaVikEdiExport.FieldNames.DataLogger
            Case "Temp"
                Return vw_PrilaVikEdiExport.FieldNames.Temp
            Case "Vents"
                Return vw_PrilaVikEdiExport.FieldNames.Vents
            Case "Humidity"
                Return vw_PrilaVikEdiExport.FieldNames.Humidity
            ' Any other name falls through to here, including members of this class such as
            ' TableName or ToString, and the FieldNames member OpenRecordSelect.
            Case Else
                ' The message repeats the member name, so a failing filter shows which property
                ' was used.
                Throw New System.NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the type name, "vw_PrilaVikEdiExport", and never includes row or filter values.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' GetType returns the runtime type, so a derived class would report its own name here.
        Return Me.GetType.Name
    End Function


    ''' <summary>
    ''' Gives instance code the same value as the shared TABLE_NAME constant, so a caller holding an
    ''' object can read the view name without referring to the type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#Region "Properties For Consts"
    ''' <summary>
    ''' Has no schema prefix, while both SELECT statements name dbo.vw_PrilaVikEdiExport. The filter
    ''' properties and RadPropertyKey attributes use this unprefixed value.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PrilaVikEdiExport"

#End Region

    ''' <summary>
    ''' Only stores the two arguments. Nothing is checked and no connection or command is created
    ''' until ListAsDataTable runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, _
                    ByVal transaction As System.Data.Common.DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub


#Region "Select query"

    ''' <summary>
    ''' Builds a WHERE clause from filterArgs, hands it to CreateCommand together with the fixed
    ''' SELECT, runs the command with ExecuteDataTable and returns the filled table. Each call runs
    ''' a new query, and nothing from earlier calls is cached on the instance.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' These two strings and orderByDirns are never changed in this method, so it passes no
        ' sort columns or directions of its own to CreateCommand.
        Dim orderByCols As String = String.Empty
        Dim orderByDirns As String = String.Empty
        ' Selects 27 columns in order, from LineType to Humidity, each qualified with the dbo view
        ' name. DespatchID and OrderID are not among them, so the returned DataTable has no such
        ' columns even when rows are filtered on them. LineNo is bracketed because LINENO is a
        ' reserved keyword in T-SQL.
        Dim selectStatement As String = "SELECT  dbo.vw_PrilaVikEdiExport.LineType, dbo.vw_PrilaVikEdiExport.ContainerLineNo, dbo.vw_PrilaVikEdiExport.BookingRefNo, dbo.vw_PrilaVikEdiExport.StockGroup, dbo.vw_PrilaVikEdiExport.Size, dbo.vw_PrilaVikEdiExport.BrandName, dbo.vw_PrilaVikEdiExport.PackType, dbo.vw_PrilaVikEdiExport.PalletType, dbo.vw_PrilaVikEdiExport.Qty, dbo.vw_PrilaVikEdiExport.ContainerTypeCode, dbo.vw_PrilaVikEdiExport.ContainerSize, dbo.vw_PrilaVikEdiExport.ContainerNumber, dbo.vw_PrilaVikEdiExport.PortOfDischarge, dbo.vw_PrilaVikEdiExport.GrowerCode, dbo.vw_PrilaVikEdiExport.LineComment, dbo.vw_PrilaVikEdiExport.EntryDetID, dbo.vw_PrilaVikEdiExport.[LineNo], dbo.vw_PrilaVikEdiExport.SealNumber, dbo.vw_PrilaVikEdiExport.NewLineIndicator, dbo.vw_PrilaVikEdiExport.OriginalQty, dbo.vw_PrilaVikEdiExport.SplitLinesCounter, dbo.vw_PrilaVikEdiExport.CountOfSplitLines, dbo.vw_PrilaVikEdiExport.NotUsed, dbo.vw_PrilaVikEdiExport.DataLogger, dbo.vw_PrilaVikEdiExport.Temp, dbo.vw_PrilaVikEdiExport.Vents, dbo.vw_PrilaVikEdiExport.Humidity FROM dbo.vw_PrilaVikEdiExport"
        ' This call is outside the Try, so an exception here reaches the caller with its original
        ' type and is not rewrapped by the Catch below.
        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Assigned only inside the Using block; the return inside the Try is the only path that
        ' leaves with a value.
        Dim dt As System.Data.DataTable
        Try
            ' The Using block disposes the command once ExecuteDataTable returns or throws. The
            ' DataTable is a separate object, so it can still be returned after the command is
            ' gone.
            Using dbcmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mSysArgs, _
                                                                                            Me.mdbTransaction, _
                                                                                            filterArgs, _
                                                                                            selectStatement, _
                                                                                            whereStatement, _
                                                                                            orderByCols, _
                                                                                            orderByDirns)
                ' Uses the same system arguments and transaction as the command, so the read
                ' happens inside the caller's transaction.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbcmd)
            End Using
            Return dt
        Catch ex As Exception
            ' The new System.Exception carries only the message text. The original exception type,
            ' its stack trace and any inner exception are not attached, so callers can only catch
            ' System.Exception here.
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Numbers the 29 names in the order FieldNames.ToArray returns them, starting with DespatchId
    ''' = 0 and ending with Humidity = 28. For example, ToArray()(ListAsDataTableColumnIndex.Qty) is
    ''' "Qty" at index 10.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Starts at DespatchId, a column that the ListAsDataTable SELECT does not return.
        ''' </summary>
        DespatchId = 0
        OrderId = 1
        LineType = 2
        ContainerLineNo = 3
        BookingRefNo = 4
        StockGroup = 5
        Size = 6
        BrandName = 7
        PackType = 8
        PalletType = 9
        Qty = 10
        ContainerTypeCode = 11
        ContainerSize = 12
        ContainerNumber = 13
        PortOfDischarge = 14
        GrowerCode = 15
        LineComment = 16
        EntryDetId = 17
        LineNo = 18
        SealNumber = 19
        NewLineIndicator = 20
        OriginalQty = 21
        SplitLinesCounter = 22
        CountOfSplitLines = 23
        NotUsed = 24
        DataLogger = 25
        Temp = 26
        Vents = 27
        Humidity = 28
    End Enum

    ''' <summary>
    ''' Collects conditions through SetFilter, inherited from BaseFilterArguments. Each call is
    ''' keyed by TABLE_NAME, a FieldNames constant and a DbType. Scalar properties take an optional
    ''' operator as an index argument: f.Qty("&gt;=") = 10 records Qty with "&gt;=" and 10, while
    ''' f.Qty = 10 uses "=". Each getter ignores the operator and reads back by table and field name
    ''' only, passing 0 for Int32 columns and an empty string for text columns.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Filters the DespatchID column against a whole list of Integers in one call, for example
        ''' New List(Of Integer) From {3, 7}. It is write-only, so there is no read-back, and it
        ''' passes two extra "DespatchIds" strings to SetFilter that the scalar DespatchId setter
        ''' does not pass.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.DespatchId, _
                             System.Data.DbType.Int32, _
                             value, _
                             arithOperator, _
                             "DespatchIds", _
                             "DespatchIds")
            End Set
        End Property
        ''' <summary>
        ''' DespatchId is the only filter property here that also carries a DisplayName attribute,
        ''' with the value "False". Anything that reads display names by reflection sees that string
        ''' for this property.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.DespatchId)>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The 0 passed here matches the Int32 type of this property. The same pattern with
                ' "" appears on every String property below.
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.DespatchId, _
                                         0)
            End Get
            Set(ByVal value As Int32)
                ' Records a single Int32 value under DespatchID. The list form above also uses
                ' DespatchID, so both forms write to the same column key.
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.DespatchId, _
                             System.Data.DbType.Int32, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The list counterpart of OrderId. It works like DespatchIds, filtering OrderID against
        ''' many Integers at once, and passes its own "OrderIds" strings.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.OrderId, _
                             System.Data.DbType.Int32, _
                             value, _
                             arithOperator, _
                             "OrderIds", _
                             "OrderIds")
            End Set
        End Property
        ''' <summary>
        ''' OrderID can be used as a filter even though the ListAsDataTable SELECT does not return
        ''' it. The condition limits rows without adding the column to the result.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.OrderId)>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.OrderId, _
                                         0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.OrderId, _
                             System.Data.DbType.Int32, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Text columns are sent as DbType.AnsiString, the ADO.NET type for non-Unicode
        ''' variable-length strings, rather than DbType.String.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.LineType)>
        Public Property LineType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.LineType, _
                                         "")
            End Get
            Set(ByVal value As String)
                ' The same setter shape is used for every text column: table, field constant,
                ' AnsiString, value and operator, with no list variant.
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.LineType, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Typed as String and AnsiString, so a value such as "10" is passed as text, not as a
        ''' number.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.ContainerLineNo)>
        Public Property ContainerLineNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.ContainerLineNo, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.ContainerLineNo, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.BookingRefNo)>
        Public Property BookingRefNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.BookingRefNo, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.BookingRefNo, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.StockGroup)>
        Public Property StockGroup(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.StockGroup, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.StockGroup, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Size is a text filter. Its constant, "Size", matches the property name exactly, as most
        ''' of the constants here do.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.Size)>
        Public Property Size(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.Size, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.Size, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.BrandName)>
        Public Property BrandName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.BrandName, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.BrandName, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.PackType)>
        Public Property PackType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.PackType, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.PackType, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.PalletType)>
        Public Property PalletType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.PalletType, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.PalletType, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Qty is filtered as Int32, while OriginalQty further down is a String sent as AnsiString.
        ''' The two need values of different types.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.Qty)>
        Public Property Qty(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.Qty, _
                                         0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.Qty, _
                             System.Data.DbType.Int32, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ContainerTypeCode, ContainerSize and ContainerNumber are all text filters. ContainerSize
        ''' takes a String even though Size-like values could look numeric.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.ContainerTypeCode)>
        Public Property ContainerTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.ContainerTypeCode, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.ContainerTypeCode, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.ContainerSize)>
        Public Property ContainerSize(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.ContainerSize, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.ContainerSize, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.ContainerNumber)>
        Public Property ContainerNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.ContainerNumber, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.ContainerNumber, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PortOfDischarge and GrowerCode are plain text filters with no list form, so matching
        ''' several values needs whatever multi-condition support BaseFilterArguments gives, not a
        ''' setter here.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.PortOfDischarge)>
        Public Property PortOfDischarge(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.PortOfDischarge, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.PortOfDischarge, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.GrowerCode)>
        Public Property GrowerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.GrowerCode, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.GrowerCode, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.LineComment)>
        Public Property LineComment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.LineComment, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.LineComment, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Stored under the constant "EntryDetID", the same casing used in both SELECT statements.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.EntryDetId)>
        Public Property EntryDetId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.EntryDetId, _
                                         0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.EntryDetId, _
                             System.Data.DbType.Int32, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Only DespatchId, OrderId and EntryDetId have list setters. Like the other two, this one
        ''' is write-only and passes its own name twice to SetFilter.
        ''' </summary>
        Public WriteOnly Property EntryDetIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.EntryDetId, _
                             System.Data.DbType.Int32, _
                             value, _
                             arithOperator, _
                             "EntryDetIds", _
                             "EntryDetIds")
            End Set
        End Property
        ''' <summary>
        ''' LineNo is a text filter, so it takes a String; an integer value passed here is an error
        ''' under Option Strict.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.LineNo)>
        Public Property LineNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.LineNo, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.LineNo, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.SealNumber)>
        Public Property SealNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.SealNumber, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.SealNumber, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' NewLineIndicator is compared as text; the getter returns an empty string under the same
        ''' lookup as the other String properties.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.NewLineIndicator)>
        Public Property NewLineIndicator(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.NewLineIndicator, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.NewLineIndicator, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' OriginalQty is a String and AnsiString filter, unlike the Int32 Qty, so a value must be
        ''' given as text such as "25".
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.OriginalQty)>
        Public Property OriginalQty(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.OriginalQty, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.OriginalQty, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' SplitLinesCounter is Int32, but CountOfSplitLines just below is a String. Filters on the
        ''' two take values of different types.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.SplitLinesCounter)>
        Public Property SplitLinesCounter(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.SplitLinesCounter, _
                                         0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.SplitLinesCounter, _
                             System.Data.DbType.Int32, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Text-typed, so its getter passes an empty string to GetFilterValue, not 0.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.CountOfSplitLines)>
        Public Property CountOfSplitLines(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.CountOfSplitLines, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.CountOfSplitLines, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' NotUsed is selected by both SELECT statements and can be filtered like any other text
        ''' column.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.NotUsed)>
        Public Property NotUsed(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.NotUsed, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.NotUsed, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' DataLogger is a text filter with the standard AnsiString setter.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.DataLogger)>
        Public Property DataLogger(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.DataLogger, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.DataLogger, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Temp and Humidity are Int32 filters, while Vents between them is text. A combined
        ''' condition such as Temp = 4 with Vents = "20" mixes the two types.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.Temp)>
        Public Property Temp(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.Temp, _
                                         0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.Temp, _
                             System.Data.DbType.Int32, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Vents takes a String and is sent as AnsiString.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.Vents)>
        Public Property Vents(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.Vents, _
                                         "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.Vents, _
                             System.Data.DbType.AnsiString, _
                             value, _
                             arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Humidity is the last filter property and the last entry in ToArray and the column-index
        ''' enum.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_PrilaVikEdiExport.TABLE_NAME, vw_PrilaVikEdiExport.FieldNames.Humidity)>
        Public Property Humidity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(vw_PrilaVikEdiExport.TABLE_NAME, _
                                         vw_PrilaVikEdiExport.FieldNames.Humidity, _
                                         0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(vw_PrilaVikEdiExport.TABLE_NAME, _
                             vw_PrilaVikEdiExport.FieldNames.Humidity, _
                             System.Data.DbType.Int32, _
                             value, _
                             arithOperator)
            End Set
        End Property
    End Class

#End Region

#Region "Field Name Consts"
    ''' <summary>
    ''' Column names as they appear in the view's SQL. GetPropertysFieldName, FilterArguments, the
    ''' RadPropertyKey attributes and ToArray all read these constants, so renaming a column here
    ''' changes every filter key at once.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Ends in "ID" in upper case, the same spelling used in both SELECT statements; OrderId
        ''' and EntryDetId follow the same pattern.
        ''' </summary>
        Public Const DespatchId As String = "DespatchID"
        Public Const OrderId As String = "OrderID"
        Public Const LineType As String = "LineType"
        Public Const ContainerLineNo As String = "ContainerLineNo"
        Public Const BookingRefNo As String = "BookingRefNo"
        Public Const StockGroup As String = "StockGroup"
        Public Const Size As String = "Size"
        Public Const BrandName As String = "BrandName"
        Public Const PackType As String = "PackType"
        Public Const PalletType As String = "PalletType"
        Public Const Qty As String = "Qty"
        Public Const ContainerTypeCode As String = "ContainerTypeCode"
        Public Const ContainerSize As String = "ContainerSize"
        Public Const ContainerNumber As String = "ContainerNumber"
        Public Const PortOfDischarge As String = "PortOfDischarge"
        Public Const GrowerCode As String = "GrowerCode"
        Public Const LineComment As String = "LineComment"
        Public Const EntryDetId As String = "EntryDetID"
        ''' <summary>
        ''' Left unbracketed here; only the ListAsDataTable SELECT wraps it as [LineNo].
        ''' </summary>
        Public Const LineNo As String = "LineNo"
        Public Const SealNumber As String = "SealNumber"
        Public Const NewLineIndicator As String = "NewLineIndicator"
        Public Const OriginalQty As String = "OriginalQty"
        Public Const SplitLinesCounter As String = "SplitLinesCounter"
        Public Const CountOfSplitLines As String = "CountOfSplitLines"
        Public Const NotUsed As String = "NotUsed"
        Public Const DataLogger As String = "DataLogger"
        Public Const Temp As String = "Temp"
        Public Const Vents As String = "Vents"
        ''' <summary>
        ''' A full SELECT of all 29 columns, including DespatchID and OrderID, without table
        ''' qualifiers. It sits among the field constants but is not a column name: ToArray leaves
        ''' it out, and GetPropertysFieldName has no case for it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, OrderID, LineType, ContainerLineNo, BookingRefNo, StockGroup, Size, BrandName, PackType, PalletType, Qty, ContainerTypeCode, ContainerSize, ContainerNumber, PortOfDischarge, GrowerCode, LineComment, EntryDetID, LineNo, SealNumber, NewLineIndicator, OriginalQty, SplitLinesCounter, CountOfSplitLines, NotUsed, DataLogger, Temp, Vents, Humidity FROM dbo.vw_PrilaVikEdiExport"
        ''' <summary>
        ''' Declared after OpenRecordSelect but still a column name; ToArray puts it last, at index
        ''' 28.
        ''' </summary>
        Public Const Humidity As String = "Humidity"

        ''' <summary>
        ''' Builds a new 29-element array on each call, so a caller can change the array it gets
        ''' without affecting any other caller. The order matches ListAsDataTableColumnIndex, so
        ''' index 17 is "EntryDetID" and index 28 is "Humidity".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DespatchId, _
                                 OrderId, _
                                 LineType, _
                                 ContainerLineNo, _
                                 BookingRefNo, _
                                 StockGroup, _
                                 Size, _
                                 BrandName, _
                                 PackType, _
                                 PalletType, _
                                 Qty, _
                                 ContainerTypeCode, _
                                 ContainerSize, _
                                 ContainerNumber, _
                                 PortOfDischarge, _
                                 GrowerCode, _
                                 LineComment, _
                                 EntryDetId, _
                                 LineNo, _
                                 SealNumber, _
                                 NewLineIndicator, _
                                 OriginalQty, _
                                 SplitLinesCounter, _
                                 CountOfSplitLines, _
                                 NotUsed, _
                                 DataLogger, _
                                 Temp, _
                                 Vents, _
                                 Humidity}
        End Function

    End Class
#End Region

End Class
