' Supplies master–detail data for one debit note, with pallets as master rows keyed by "PalletId"
' and packs as detail rows keyed by "PackID". GetMasterDetailData requires a "DebitNoteID" filter
' parameter, reads the matching rows from vw_DebitNotePackPalletSummary, and passes them to the
' base helper to build the DataSet. The visible-column methods start from the view's pallet and
' pack column lists and add base-class field names for totals, checkboxes and selected quantities,
' depending on the base-class flags.
Imports Torvovia.Interfaces

Public Class MasterDetailDebitRemoveDataProvider
    Inherits MasterDetailBaseDataProvider
    Implements Interfaces.IMasterDetailDataProvider
    Public ReadOnly Property SysArgs As ISystemArguments

    Public Sub New(sysArgs As ISystemArguments)
        ' Assigns the backing field of the auto-implemented SysArgs property; the same value is
        ' later passed to the view query.
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' The Shadows members here return the base values unchanged, so they add no behaviour of their
    ''' own.
    ''' </summary>
    Public Shadows ReadOnly Property CheckBoxDetailFieldName As String
        Get
            Return MyBase.CheckBoxDetailFieldName
        End Get
    End Property

    Public Shadows ReadOnly Property CheckBoxMasterFieldName As String
        Get
            Return MyBase.CheckBoxMasterFieldName
        End Get
    End Property

    ''' <summary>
    ''' Must name a column in the view's data, because it identifies each pack row.
    ''' </summary>
    Public ReadOnly Property DetailKeyFieldName As String Implements Interfaces.IMasterDetailDataProvider.DetailKeyFieldName
        Get
            Return "PackID"
        End Get
    End Property

    Public Shadows ReadOnly Property DetailSelectEnabled As Boolean
        Get
            Return MyBase.DetailSelectEnabled
        End Get
    End Property

    ''' <summary>
    ''' Overrides the base property but returns the base value, so the result is the same as the
    ''' base.
    ''' </summary>
    Public Overrides ReadOnly Property PackSelectedQuantityFieldName As String
        Get
            Return MyBase.PackSelectedQuantityFieldName
        End Get
    End Property

    Public Function GetMasterDetailData(args As IFilterArguments) As DataSet Implements Interfaces.IMasterDetailDataProvider.GetMasterDetailData
        'get the debit note id parameter
        If Not args.FilterParameters.Any(Function(fp) fp.FieldName = "DebitNoteID") Then
            ' Fails early, because without this parameter the query below would run with a default
            ' id of 0.
            Throw New ApplicationException("Master Detail Debit Return Data Provider: Debit Note must be provided")
        End If
        ' If the parameter appears more than once, the first match wins; CInt throws when
        ' FieldValue cannot be converted, for example "42" becomes 42 but "abc" fails.
        Dim debitNoteId = (From fp In args.FilterParameters Where fp.FieldName = "DebitNoteID" Select CInt(fp.FieldValue)).FirstOrDefault
        Dim filterArgs As New vw_DebitNotePackPalletSummary.FilterArguments
        filterArgs.DebitNoteId("=") = debitNoteId
        Dim dataTable = New vw_DebitNotePackPalletSummary(_sysArgs, Nothing).ListAsDataTable(filterArgs)
        Return GetDataSetFromDataTable(dataTable, {"Pallet"}, "Pallet", "Pallet")
    End Function

    Public Function GetSummaryFields() As IEnumerable(Of Tuple(Of String, Integer, String)) Implements Interfaces.IMasterDetailDataProvider.GetSummaryFields
        ' Returns an empty list rather than Nothing, so callers can enumerate it with no summary
        ' fields defined.
        Return New List(Of Tuple(Of String, Integer, String))
    End Function

    Public Function GetVisibleDetailColumns() As IEnumerable(Of String) Implements Interfaces.IMasterDetailDataProvider.GetVisibleDetailColumns
        Dim returnColumns = vw_DebitNotePackPalletSummary.GetPackVisibleColumns
        If DirectCast(Me, MasterDetailBaseDataProvider).DetailSelectEnabled Then
            ' Union drops duplicates, so a checkbox name already in the view's list appears only
            ' once.
            returnColumns = returnColumns.Union({DirectCast(Me, MasterDetailBaseDataProvider).CheckBoxDetailFieldName})
        End If
        Return returnColumns
    End Function

    Public Function GetVisibleMasterColumns() As IEnumerable(Of String) Implements Interfaces.IMasterDetailDataProvider.GetVisibleMasterColumns
        ' The total-quantity column is always shown on master rows, whatever the selection flags
        ' are.
        Dim returnColumns = vw_DebitNotePackPalletSummary.GetPalletVisibleColumns.Union({DirectCast(Me, MasterDetailBaseDataProvider).TotalQuantityFieldName})
        If DirectCast(Me, MasterDetailBaseDataProvider).MasterSelectEnabled Then
            returnColumns = returnColumns.Union({DirectCast(Me, MasterDetailBaseDataProvider).CheckBoxMasterFieldName})
        End If
        If DirectCast(Me, MasterDetailBaseDataProvider).QuantitySelectEnabled Then
            returnColumns = returnColumns.Union({DirectCast(Me, MasterDetailBaseDataProvider).SelectedQuantityFieldName})
        End If
        Return returnColumns
    End Function

    Public ReadOnly Property MasterKeyFieldName As String Implements Interfaces.IMasterDetailDataProvider.MasterKeyFieldName
        Get
            ' Must match the pallet key column in the view's data.
            Return "PalletId"
        End Get
    End Property

    Public Shadows ReadOnly Property MasterSelectEnabled As Boolean
        Get
            Return MyBase.MasterSelectEnabled
        End Get
    End Property

    Public Shadows ReadOnly Property QuantitySelectEnabled As Boolean
        Get
            Return MyBase.QuantitySelectEnabled
        End Get
    End Property

    Public Shadows ReadOnly Property SelectedQuantityFieldName As String
        Get
            Return MyBase.SelectedQuantityFieldName
        End Get
    End Property

    Public Shadows ReadOnly Property TotalQuantityFieldName As String
        Get
            Return MyBase.TotalQuantityFieldName
        End Get
    End Property

    Public Function GetFixedWidthFields() As IEnumerable(Of Tuple(Of String, Integer)) Implements Interfaces.IMasterDetailDataProvider.GetFixedWidthFields
        ' Returns an empty list, so no column is given a fixed width.
        Return New List(Of Tuple(Of String, Integer))
    End Function
End Class
