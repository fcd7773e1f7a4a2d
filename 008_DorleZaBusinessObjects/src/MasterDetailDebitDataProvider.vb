' Supplies pallet and pack data for a master–detail selection grid tied to one order.
' GetMasterDetailData reads the OrderId filter and opens that order. It then lists rows from the
' pallet-for-return view and passes them to the base class. The base class groups the rows by
' pallet number, giving one master row per pallet with its pack rows as detail. The visible-column
' methods must name the same selection and quantity columns that the base class adds, which is why
' they read the same overridable properties.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

Public Class MasterDetailDebitDataProvider : Inherits MasterDetailBaseDataProvider : Implements IMasterDetailDataProvider
    Private _sysArgs As ISystemArguments

    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me._sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Declared private and reachable only through the interface, the detail key is PackID and the
    ''' master key is PalletId.
    ''' </summary>
    Private ReadOnly Property DetailKeyFieldName As String Implements IMasterDetailDataProvider.DetailKeyFieldName
        Get
            Return "PackID"
        End Get
    End Property

    Private ReadOnly Property MasterKeyFieldName As String Implements IMasterDetailDataProvider.MasterKeyFieldName
        Get
            Return "PalletId"
        End Get
    End Property

    ''' <summary>
    ''' These overrides return the base values unchanged, so this provider uses the default column
    ''' names and has every selection type enabled.
    ''' </summary>
    Public Overrides ReadOnly Property CheckBoxDetailFieldName As String
        Get
            Return MyBase.CheckBoxDetailFieldName
        End Get
    End Property

    Public Overrides ReadOnly Property CheckBoxMasterFieldName As String
        Get
            Return MyBase.CheckBoxMasterFieldName
        End Get
    End Property

    Public Overrides ReadOnly Property DetailSelectEnabled As Boolean
        Get
            Return MyBase.DetailSelectEnabled
        End Get
    End Property

    Public Overrides ReadOnly Property MasterSelectEnabled As Boolean
        Get
            Return MyBase.MasterSelectEnabled
        End Get
    End Property

    Public Overrides ReadOnly Property QuantitySelectEnabled As Boolean
        Get
            Return MyBase.QuantitySelectEnabled
        End Get
    End Property

    Public Overrides ReadOnly Property SelectedQuantityFieldName As String
        Get
            Return MyBase.SelectedQuantityFieldName
        End Get
    End Property

    Public Overrides ReadOnly Property TotalQuantityFieldName As String
        Get
            Return MyBase.TotalQuantityFieldName
        End Get
    End Property

    Public Overrides ReadOnly Property PackSelectedQuantityFieldName As String
        Get
            Return MyBase.PackSelectedQuantityFieldName
        End Get
    End Property

    Public ReadOnly Property SysArgs As ISystemArguments
        Get
            Return _sysArgs
        End Get
    End Property

    Public Function GetMasterDetailData(ByVal args As IFilterArguments) As DataSet Implements IMasterDetailDataProvider.GetMasterDetailData
        ' An OrderId filter parameter is required; without one nothing is queried.
        If Not args.FilterParameters.Any(Function(fp) fp.FieldName = "OrderId") Then
            Throw New ApplicationException("Master Detail Debit Data Provider: Order must be provided")
        End If

        ' If several OrderId parameters exist, the first is used, and a value CInt cannot convert
        ' throws.
        Dim orderID As Integer = (From fp In args.FilterParameters
                    Where fp.FieldName = "OrderId"
                    Select CInt(fp.FieldValue)).FirstOrDefault
        Dim order As New Order(_sysArgs)
        ' Any result other than 1 is treated as failure to open the order.
        If order.OpenRecord(orderID).Result <> 1 Then
            Throw New ApplicationException("Unable to open Order record with ID " & orderID.ToString)
        End If
        '1=purchase order
        '2=purchase order return
        Dim orderType As Integer = order.OrderTypeId
        Dim filterArgs As New vw_PalletListForReturn.FilterArguments
        filterArgs.OrderId("=") = orderID
        'if return then limit to produced pallets only as 
        'purchase orders can only return unsold produced stock
        If orderType = 1 Then
            ' Only for order type 1 does this filter limit pallets to the in-store status.
            filterArgs.PalletStatusId("=") = PalletStatus.PalletStatusIndex.Instore
        End If


        ' The listing is driven by the args passed in, and PalletNumber serves as both group field
        ' and relation field, so each pack row links to its pallet's master row.
        Dim masterDt As DataTable = New vw_PalletListForReturn(_sysArgs, Nothing).ListAsDataTable(args)
        Return GetDataSetFromDataTable(masterDt, {NameOf(vw_PalletListForReturn.PalletNumber)}, NameOf(vw_PalletListForReturn.PalletNumber), NameOf(vw_PalletListForReturn.PalletNumber))
    End Function


    Public Function GetVisibleDetailColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleDetailColumns
        Dim columns = vw_PalletListForReturn.GetPackVisibleColumns
        ' Union drops duplicates, so the checkbox name is listed once even if the view already
        ' returns it.
        If Me.DetailSelectEnabled Then columns = columns.Union({Me.CheckBoxDetailFieldName})
        Return columns
    End Function

    Public Function GetVisibleMasterColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleMasterColumns
        ' The master always shows the per-pallet count column; the checkbox and selected-quantity
        ' columns are shown only when enabled.
        Dim columns = vw_PalletListForReturn.GetPalletVisibleColumns.Union({Me.TotalQuantityFieldName})
        If Me.MasterSelectEnabled Then columns = columns.Union({Me.CheckBoxMasterFieldName})
        If Me.QuantitySelectEnabled Then columns = columns.Union({Me.SelectedQuantityFieldName})
        Return columns
    End Function

    ''' <summary>
    ''' Both this method and GetFixedWidthFields return empty lists, so the grid gets no summary
    ''' items or fixed-width columns.
    ''' </summary>
    Public Function GetSummaryFields() As IEnumerable(Of Tuple(Of String, Integer, String)) Implements IMasterDetailDataProvider.GetSummaryFields
        Dim list As New List(Of Tuple(Of String, Integer, String))
        Return list
    End Function

    Public Function GetFixedWidthFields() As IEnumerable(Of Tuple(Of String, Integer)) Implements IMasterDetailDataProvider.GetFixedWidthFields
        Dim list As New List(Of Tuple(Of String, Integer))
        Return list
    End Function
End Class
