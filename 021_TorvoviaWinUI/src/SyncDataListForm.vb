' Lets the user browse synchronization data. OpenForm fills the first lookup with data set indexes
' from the sync factory and shows the form. Picking a data set fetches it from the factory and
' offers its tables in the second lookup; picking a table, or clicking refresh, binds that table
' to the grid. Event handlers catch errors and report them through ShowErr on the system
' arguments.
Imports Torvovia.Interfaces

Public Class SyncDataListForm

    Dim mSysArgs As ISystemArguments
    Private _DalvaVanSyncFactory As IDalvaVanSyncFactory

    ''' <summary>
    ''' Both dependencies are stored for the later handlers; nothing is loaded until OpenForm is
    ''' called.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal dataSyncFactory As IDalvaVanSyncFactory)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mSysArgs = sysArgs
        _DalvaVanSyncFactory = dataSyncFactory
    End Sub

    Public Sub OpenForm()

        ListControlsLoad()
        Me.Show()
    End Sub
    Private Sub ListControlsLoad()

        LookUpEditDataSets_Load()

    End Sub
    Private Sub LookUpEditDataSets_Load()

        ' Populate the data sets
        UIHelper.BindLookupEditToDataTable(_DalvaVanSyncFactory.ListSyncDataSetIndexesAsDataTable, LookUpEditDataSets.Properties)

    End Sub
    ''' <summary>
    ''' Order matters: the data set must be fetched before the tables lookup can point at its
    ''' Tables.
    ''' </summary>
    Private Sub LookUpEditDataSets_EditValueChanged(sender As Object, e As EventArgs) Handles LookUpEditDataSets.EditValueChanged

        Try

            LoadedDataSetLoad()
            LookUpEditDataTables_Load()

        Catch ex As Exception
            ' The context passed to ShowErr is the form's Name and this handler's method name
            ' joined by a dot.
            mSysArgs.ShowErr(ex, Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

#Region "Loaded Dataset and DataTables"

    Private _LoadedDataSet As DataSet

    ''' <summary>
    ''' The getter converts EditValue to Integer implicitly, so an empty selection (Nothing) reads
    ''' as 0.
    ''' </summary>
    Public Property DataSetSyncIndex() As Integer
        Get
            Return LookUpEditDataSets.EditValue
        End Get
        Set(ByVal value As Integer)
            LookUpEditDataSets.EditValue = value
        End Set
    End Property

    Private Sub LoadedDataSetLoad()
        ' Fetches anew on each selection, passing the current time along with the chosen index.
        _LoadedDataSet = _DalvaVanSyncFactory.GetSyncDataSet(DataSetSyncIndex, Now)
    End Sub

    Private Sub LookUpEditDataTables_Load()
        ' A Nothing data set clears the tables lookup, so no table from an earlier data set stays
        ' selectable.
        If _LoadedDataSet Is Nothing Then
            LookUpEditDataTables.Properties.DataSource = Nothing
        Else
            LookUpEditDataTables.Properties.DataSource = _LoadedDataSet.Tables
        End If
    End Sub

    Private Sub LookUpEditDataTables_EditValueChanged(sender As Object, e As EventArgs) Handles LookUpEditDataTables.EditValueChanged
        Try

            GridControlDataSync_Refresh()

        Catch ex As Exception
            mSysArgs.ShowErr(ex, Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

#End Region

    Private Sub GridControlDataSync_Refresh()

        ' Exceptions here are passed on, so the callers' error handlers report binding
        ' failures.
        Try
            With Me.GridControlDataSync
                .DataSource = Nothing
                ' Clearing first means the grid's source changes before the table is assigned,
                ' even when the same table is picked again or Refresh is clicked.
                .DataSource = LookUpEditDataTables.EditValue
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub SimpleButtonGridRefresh_Click(sender As Object, e As EventArgs) Handles SimpleButtonGridRefresh.Click
        Try

            GridControlDataSync_Refresh()

        Catch ex As Exception
            mSysArgs.ShowErr(ex, Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
End Class
