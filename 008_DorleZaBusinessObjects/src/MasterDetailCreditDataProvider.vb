Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

''' <summary>
''' Supplies the pallets that can be picked for a credit on one order, with pallets as master rows
''' and packs as detail rows.
''' </summary>
Public Class MasterDetailCreditDataProvider
    Inherits MasterDetailBaseDataProvider
    Implements DorleZa.Interfaces.IMasterDetailDataProvider
    Private _sysArgs As ISystemArguments


    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()
        _sysArgs = sysArgs
    End Sub

#Region "IMasterDetailDataProvider Implementation"

    ''' <summary>
    ''' This is Private, so it can only be reached through IMasterDetailDataProvider. Detail rows
    ''' are keyed by the pack.
    ''' </summary>
    Private ReadOnly Property DetailKeyFieldName As String Implements IMasterDetailDataProvider.DetailKeyFieldName
        Get
            Return "PackID"
        End Get
    End Property


    ''' <summary>
    ''' This is the primary table in the display that can be used for summary
    ''' </summary>
    Private ReadOnly Property MasterKeyFieldName As String Implements IMasterDetailDataProvider.MasterKeyFieldName
        Get
            Return "PalletId"
        End Get
    End Property

    ''' <summary>
    ''' Field name that will be different in each situation
    ''' </summary>
    Public Overrides ReadOnly Property CheckBoxDetailFieldName As String
        Get
            ' Passes the base value through so the interface member is bound. The other selection
            ' and field-name properties below do the same, so any change to the base values also
            ' changes this screen.
            Return MyBase.CheckBoxDetailFieldName
        End Get
    End Property

    ''' <summary>
    ''' Field name that will be different in each situation
    ''' </summary>
    Public Overrides ReadOnly Property CheckBoxMasterFieldName As String
        Get
            Return MyBase.CheckBoxMasterFieldName
        End Get
    End Property

    ''' <summary>
    ''' Whether the detail rows can be selected
    ''' </summary>
    Public Overrides ReadOnly Property DetailSelectEnabled As Boolean
        Get
            Return MyBase.DetailSelectEnabled
        End Get
    End Property

    ''' <summary>
    ''' Whether the master rows can be selected
    ''' </summary>
    Public Overrides ReadOnly Property MasterSelectEnabled As Boolean
        Get
            Return MyBase.MasterSelectEnabled
        End Get
    End Property

    ''' <summary>
    ''' Whether a quantity can be selected
    ''' </summary>
    Public Overrides ReadOnly Property QuantitySelectEnabled As Boolean
        Get
            Return MyBase.QuantitySelectEnabled
        End Get
    End Property

    ''' <summary>
    ''' Field name of the selected quantity
    ''' </summary>
    Public Overrides ReadOnly Property SelectedQuantityFieldName As String
        Get
            Return MyBase.SelectedQuantityFieldName
        End Get
    End Property

    ''' <summary>
    ''' Field name of the total quantity
    ''' </summary>
    Public Overrides ReadOnly Property TotalQuantityFieldName As String
        Get
            Return MyBase.TotalQuantityFieldName
        End Get
    End Property

    ''' <summary>
    ''' The quantity based upon the lowest level selections
    ''' </summary>
    Public Overrides ReadOnly Property PackSelectedQuantityFieldName As String
        Get
            Return MyBase.PackSelectedQuantityFieldName
        End Get
    End Property

    ''' <summary>
    ''' Full access to the system arguments
    ''' </summary>
    Public ReadOnly Property SysArgs As Torvovia.Interfaces.ISystemArguments
        Get
            Return _sysArgs
        End Get
    End Property


    ''' <summary>
    ''' This is a combination of the multiple grids that we are presenting organised
    ''' into a nice dataset
    ''' </summary>
    ''' <param name="args"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMasterDetailData(args As Torvovia.Interfaces.IFilterArguments) As DataSet Implements IMasterDetailDataProvider.GetMasterDetailData
        ' An "OrderId" filter is required. Without one the grid cannot be scoped to an order, so
        ' this throws before any lookup.
        Dim fps = args.FilterParameters
        If (Not fps.Any(Function(fp) fp.FieldName = "OrderId")) Then
            Throw New ApplicationException("Master Detail Credit Data Provider: Order must be provided")
        End If
        ' If several "OrderId" filters are present, the first one wins. CInt throws when its value
        ' cannot be converted to an integer.
        Dim creditNoteId = (From fp In args.FilterParameters Where fp.FieldName = "OrderId" Select CInt(fp.FieldValue)).FirstOrDefault
        Dim order As New Order(_sysArgs)
        ' Any result other than Success stops the load, so an order that cannot be opened never
        ' shows up as an empty grid.
        If order.OpenRecord(creditNoteId).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException("Unable to open Order record with ID " & creditNoteId.ToString)
        End If
        Dim orderTypeId As Integer = order.OrderTypeId
        Dim pallets As New vw_PalletListForReturn.FilterArguments
        pallets.OrderId("=") = creditNoteId
        If orderTypeId = 1 Then
            pallets.PalletStatusId("=") = 2
        End If
        Dim dt = New vw_PalletListForReturn(_sysArgs, Nothing).ListAsDataTable(args)
        ' The returned table must carry a PalletNumber column, since that name is passed as every
        ' grouping argument here.
        Return GetDataSetFromDataTable(dt, {"PalletNumber"}, "PalletNumber", "PalletNumber")
    End Function

    ''' <summary>
    ''' The list of columns that are visible
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetVisibleDetailColumns() As System.Collections.Generic.IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleDetailColumns
        ' Union drops duplicates and keeps first-seen order. The checkbox column is therefore
        ' appended last, and appears only once even if the view already lists it.
        Dim result = vw_PalletListForReturn.GetPackVisibleColumns
        If Me.DetailSelectEnabled Then
            result = result.Union({CheckBoxDetailFieldName})
        End If
        Return result
    End Function

    ''' <summary>
    ''' the list of columns visible to the users
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetVisibleMasterColumns() As System.Collections.Generic.IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleMasterColumns
        ' The total quantity column is always shown. The checkbox and selected-quantity columns
        ' follow, in that order, only when their switches are on.
        Dim result = vw_PalletListForReturn.GetPalletVisibleColumns.Union({TotalQuantityFieldName})
        If Me.MasterSelectEnabled Then
            result = result.Union({CheckBoxMasterFieldName})
        End If
        If Me.QuantitySelectEnabled Then
            result = result.Union({SelectedQuantityFieldName})
        End If
        Return result
    End Function

    ''' <summary>
    ''' We are no longer doing summary fields on the top despite the merit of the functions.
    ''' The reason is that they create ambiguity. They are meant to preview selection changes 
    ''' but their existence indicates the existence of a record that is at risk of deletion
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSummaryFields() As System.Collections.Generic.IEnumerable(Of System.Tuple(Of String, Integer, String)) Implements IMasterDetailDataProvider.GetSummaryFields
        Return New List(Of Tuple(Of String, Integer, String))
    End Function

#End Region

#Region "BaseDataGridView Field Width Implementation"
    ''' <summary>
    ''' We are using the field name that will appear as an alias for any column name
    ''' Any column name that is missing from this collection will adopt the default width
    ''' with is the javascript default size.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFixedWidthFields() As IEnumerable(Of Tuple(Of String, Integer)) Implements IMasterDetailDataProvider.GetFixedWidthFields
        Return New List(Of Tuple(Of String, Integer))
    End Function
#End Region


End Class
