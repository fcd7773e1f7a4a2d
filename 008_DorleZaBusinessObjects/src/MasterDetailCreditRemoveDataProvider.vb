Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

''' <summary>
''' Lists the packs already on one credit note, grouped by pallet, so that they can be picked for
''' removal.
''' </summary>
Public Class MasterDetailCreditRemoveDataProvider
    Inherits MasterDetailBaseDataProvider
    Implements DorleZa.Interfaces.IMasterDetailDataProvider
    Private _sysArgs As ISystemArguments


    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()
        _sysArgs = sysArgs
    End Sub

#Region "IMasterDetailDataProvider Implementation"

    ''' <summary>
    ''' Full access to the system arguments
    ''' </summary>
    Public ReadOnly Property SysArgs As Torvovia.Interfaces.ISystemArguments
        Get
            Return _sysArgs
        End Get
    End Property

    ''' <summary>
    ''' Field name that will be different in each situation
    ''' </summary>
    Public Shadows ReadOnly Property CheckBoxDetailFieldName As String
        Get
            ' Shadows hides the base member instead of overriding it, so a call through a
            ' MasterDetailBaseDataProvider reference bypasses this property. Every shadowing
            ' property here returns the base value, so both paths agree only while each one stays
            ' a pass-through.
            Return MyBase.CheckBoxDetailFieldName
        End Get
    End Property

    ''' <summary>
    ''' Field name that will be different in each situation
    ''' </summary>
    Public Shadows ReadOnly Property CheckBoxMasterFieldName As String
        Get
            Return MyBase.CheckBoxMasterFieldName
        End Get
    End Property
    ''' <summary>
    ''' Uses the same key names as the create-credit provider: "PackID" for detail rows and
    ''' "PalletId" for master rows.
    ''' </summary>
    Public ReadOnly Property DetailKeyFieldName As String Implements IMasterDetailDataProvider.DetailKeyFieldName
        Get
            Return "PackID"
        End Get
    End Property

    ''' <summary>
    ''' Whether the detail rows can be selected
    ''' </summary>
    Public Shadows ReadOnly Property DetailSelectEnabled As Boolean
        Get
            Return MyBase.DetailSelectEnabled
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
    ''' This is a combination of the multiple grids that we are presenting organised
    ''' into a nice dataset
    ''' </summary>
    ''' <param name="args"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMasterDetailData(args As Torvovia.Interfaces.IFilterArguments) As DataSet Implements IMasterDetailDataProvider.GetMasterDetailData
        Dim fps = args.FilterParameters
        ' A "CreditNoteID" filter is required. Without one the load throws before any query is
        ' made.
        If (Not fps.Any(Function(fp) fp.FieldName = "CreditNoteID")) Then
            Throw New ApplicationException("Master Detail Credit Return Data Provider: Credit Note must be provided")
        End If
        ' If several "CreditNoteID" filters are present, the first one wins. CInt throws when its
        ' value is not an integer.
        Dim creditNoteId = (From fp In args.FilterParameters Where fp.FieldName = "CreditNoteID" Select CInt(fp.FieldValue)).FirstOrDefault
        Dim fa As New vw_CreditNotePackPalletSummary.FilterArguments
        fa.CreditNoteId("=") = creditNoteId
        ' Only the credit note id is passed to the view, so any other incoming filter parameters
        ' are not applied to this list.
        Dim dt = New vw_CreditNotePackPalletSummary(_sysArgs, Nothing).ListAsDataTable(fa)
        ' Rows are grouped on the "Pallet" column of the credit note view, not on "PalletNumber"
        ' as for orders. The view's table must carry that column.
        Return GetDataSetFromDataTable(dt, {"Pallet"}, "Pallet", "Pallet")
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

    ''' <summary>
    ''' The list of columns that are visible
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetVisibleDetailColumns() As System.Collections.Generic.IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleDetailColumns
        Dim result = vw_CreditNotePackPalletSummary.GetPackVisibleColumns
        If Me.DetailSelectEnabled Then
            ' Union keeps first-seen order and drops repeats, so the checkbox column lands last
            ' and appears only once.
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
        Dim result = vw_CreditNotePackPalletSummary.GetPalletVisibleColumns.Union({TotalQuantityFieldName})
        ' Me resolves to this class's shadowing properties, which return the base values. The same
        ' switches as the base therefore decide which columns are added.
        If Me.MasterSelectEnabled Then
            result = result.Union({CheckBoxMasterFieldName})
        End If
        If Me.QuantitySelectEnabled Then
            result = result.Union({SelectedQuantityFieldName})
        End If
        Return result
    End Function

    ''' <summary>
    ''' This is the primary table in the display that can be used for summary
    ''' </summary>
    Public ReadOnly Property MasterKeyFieldName As String Implements IMasterDetailDataProvider.MasterKeyFieldName
        Get
            Return "PalletId"
        End Get
    End Property

    ''' <summary>
    ''' Whether the master rows can be selected
    ''' </summary>
    Public Shadows ReadOnly Property MasterSelectEnabled As Boolean
        Get
            Return MyBase.MasterSelectEnabled
        End Get
    End Property

    ''' <summary>
    ''' Whether a quantity can be selected
    ''' </summary>
    Public Shadows ReadOnly Property QuantitySelectEnabled As Boolean
        Get
            Return MyBase.QuantitySelectEnabled
        End Get
    End Property

    ''' <summary>
    ''' Field name of the selected quantity
    ''' </summary>
    Public Shadows ReadOnly Property SelectedQuantityFieldName As String
        Get
            Return MyBase.SelectedQuantityFieldName
        End Get
    End Property

    ''' <summary>
    ''' Field name of the total quantity
    ''' </summary>
    Public Shadows ReadOnly Property TotalQuantityFieldName As String
        Get
            Return MyBase.TotalQuantityFieldName
        End Get
    End Property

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
