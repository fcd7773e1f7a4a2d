' Builds a pallet-to-pack master/detail DataSet for one inwards receipt, leaving most of the work
' to the base class. GetMasterDetailData requires an InwardsReceiptId filter, lists the
' pallet-return view with the caller's filter arguments, and passes the table to the inherited
' GetDataSetFromDataTable, grouped and related on PalletNumber. The overridden field-name and
' selection properties all return the base values. The visible-column methods build their lists
' from the view's pallet and pack columns plus whichever selection columns those switches enable.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

Public Class MasterDetailInwardsCreditDataProvider
    Inherits MasterDetailBaseDataProvider
    Implements IMasterDetailDataProvider

    ''' <summary>
    ''' Kept from construction and given to the view when the data is listed.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    Sub New(ByVal sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    Public ReadOnly Property SysArgs As ISystemArguments
        Get
            Return _sysArgs
        End Get
    End Property

    ''' <summary>
    ''' Private, so this key name and the master one are reachable only through an
    ''' IMasterDetailDataProvider reference.
    ''' </summary>
    Private ReadOnly Property DetailKeyFieldName As String Implements IMasterDetailDataProvider.DetailKeyFieldName
        Get
            Return "PackId"
        End Get
    End Property

    Private ReadOnly Property MasterKeyFieldName As String Implements IMasterDetailDataProvider.MasterKeyFieldName
        Get
            Return "PalletId"
        End Get
    End Property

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

    ''' <summary>
    ''' Returns the base value; GetVisibleDetailColumns adds the check box column only when it is
    ''' True.
    ''' </summary>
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

    ''' <summary>
    ''' Throws ApplicationException when no filter parameter is named InwardsReceiptId. With
    ''' several, the first is used, and CInt fails on a value that can't convert to an integer.
    ''' </summary>
    Public Function GetMasterDetailData(ByVal args As IFilterArguments) As System.Data.DataSet Implements IMasterDetailDataProvider.GetMasterDetailData

        If Not args.FilterParameters.Any(Function(fp) fp.FieldName = "InwardsReceiptId") Then
            Throw New ApplicationException("Master Detail Inwards Credit Data Provider: Inwards Receipt must be provided")
        End If

        Dim inwardsReceiptId As Integer = args.FilterParameters.Where(Function(fp) fp.FieldName = "InwardsReceiptId").Select(Function(fp) CInt(fp.FieldValue)).FirstOrDefault

        Dim filterArgs As New vw_InwardsPalletListForReturn.FilterArguments
        filterArgs.InwardsReceiptId("=") = inwardsReceiptId

        ' The group field and both relation fields are PalletNumber, so master and detail rows
        ' join on the pallet number.
        Dim dt As DataTable = New vw_InwardsPalletListForReturn(_sysArgs, Nothing).ListAsDataTable(args)
        Return GetDataSetFromDataTable(dt, {"PalletNumber"}, "PalletNumber", "PalletNumber")
    End Function

    Public Function GetVisibleDetailColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleDetailColumns
        Dim allFields As IEnumerable(Of String) = vw_InwardsPalletListForReturn.GetPackVisibleColumns
        ' Union drops duplicates, so a check box name already in the view's list is not added
        ' twice.
        If DetailSelectEnabled Then allFields = allFields.Union({CheckBoxDetailFieldName})
        Return allFields
    End Function

    Public Function GetVisibleMasterColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleMasterColumns
        ' The total quantity column is always listed; the check box and selected quantity columns
        ' follow the base switches.
        Dim allFields As IEnumerable(Of String) = vw_InwardsPalletListForReturn.GetPalletVisibleColumns.Union({TotalQuantityFieldName})
        If MasterSelectEnabled Then allFields = allFields.Union({CheckBoxMasterFieldName})
        If QuantitySelectEnabled Then allFields = allFields.Union({SelectedQuantityFieldName})
        Return allFields
    End Function

    Public Function GetSummaryFields() As System.Collections.Generic.IEnumerable(Of System.Tuple(Of String, Integer, String)) Implements Interfaces.IMasterDetailDataProvider.GetSummaryFields
        ' Empty, so no summary entries are offered for this view.
        Return New List(Of Tuple(Of String, Integer, String))
    End Function

    ''' <summary>
    ''' Empty, so no column gets a fixed width.
    ''' </summary>
    Public Function GetFixedWidthFields() As IEnumerable(Of Tuple(Of String, Integer)) Implements IMasterDetailDataProvider.GetFixedWidthFields
        Return New List(Of Tuple(Of String, Integer))
    End Function
End Class
