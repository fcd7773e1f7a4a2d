' Shows records fetched from a data object in a DevExpress grid, with filter controls above it and
' buttons and a context menu that add, change, remove, print, preview and export to CSV. Init must
' run first. It stores the data object, the system arguments and the assembly that edit forms are
' looked up in, then builds the filter surface in the top panel and appends the data object's UI
' action menu items. Most handlers do nothing until Initialised is set. GridRefresh reloads the
' data source, rebuilds the columns and the per-table map (OTDs) that object-change notifications
' use to refresh, re-find or remove rows. Deletes go through the data object inside an
' object-events cache that is then committed or dropped, and optional soft-delete support shows
' rows with a deleted date in italics and limits what can be done with them.
Imports System.Text
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.Helpers
Imports Torvovia.Interfaces.WelteLix
Imports Torvovia.Reporting
Imports System.ComponentModel
Imports System.Reflection

Namespace WelteLix
''' <summary>
''' Reaches its panels, grid, view, buttons and menu items through the Bsl*, Btn* and
''' *ToolStripMenuItem members, and passes many grid view events on to its own handlers after
''' checking Initialised.
''' </summary>
Public Class GenericListControl
    Inherits GenericBaseUserControl
    Implements IGenericListControl

#Region "Events"

    ''' <summary>
    ''' Links one table of the bound data source to the data object that handles that table and the
    ''' grid view that shows it. ObjectTypeDataInit builds these, and
    ''' GenericListControl_ObjectChanged searches them by object type.
    ''' </summary>
    Private Class ObjectTypeData
        ''' <summary>
        ''' Can be Nothing when no registered view shows the table yet, for example a detail level
        ''' that has not been expanded. GenericListControl_ObjectChanged then ignores the
        ''' notification.
        ''' </summary>
        Public View As GridView
        Public DataObject As IRGDataObject
        Public Table As DataTable

        Public Sub New(datObject As IRGDataObject, table As DataTable, vw As GridView)
            Me.DataObject = datObject
            Me.Table = table
            View = vw
        End Sub
    End Class

    Public Event FocusedRowChanged(ByVal sender As Object, ByVal e As FocusedRowChangedEventArgs)
    Public Event TopRowChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event LeftCoordChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event RecordDoubleClicked As IGenericListControl.RecordDoubleClickedEventHandler Implements IGenericListControl.RecordDoubleClicked
    Public Event ReadOnlyWasSet()
    ''' <summary>
    ''' Raised from the context menu's Opening handler before ContextMenuOpening adjusts the menu
    ''' items.
    ''' </summary>
    Public Event GridContextMenuPopup(ByVal sender As Object, ByVal e As EventArgs)
    Public Event RowCellStyle(ByVal sender As Object, ByVal e As RowCellStyleEventArgs)
    Public Event ViewRegistered(sender As Object, e As DevExpress.XtraGrid.ViewOperationEventArgs)
    ''' <summary>
    ''' Raised only after the data object has been asked to load the detail data for the expanding
    ''' master row.
    ''' </summary>
    Public Event MasterRowExpanding(sender As Object, e As DevExpress.XtraGrid.Views.Grid.MasterRowCanExpandEventArgs)
    Public Event CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
    ''' <summary>
    ''' Raised only when BslGridView_ShowingEditor has not already cancelled editing itself, so
    ''' handlers can still cancel it.
    ''' </summary>
    Public Event GridShowingEditor(ByVal sender As Object, ByVal e As CancelEventArgs)

#End Region

#Region "Init"


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Set by Init(SysArgs). Used for the printing user name, super-admin checks, the paper size
    ''' lookup and as the constructor argument of edit forms.
    ''' </summary>
    Public SysArgs As ISystemArguments
    ''' <summary>
    ''' Set at the very end of Init(SysArgs), after its checks pass. Most event handlers and query
    ''' methods return early or return empty results while it is False.
    ''' </summary>
    Public Initialised As Boolean


#End Region

#Region "Form Controls"

    ''' <summary>
    ''' The assembly searched for a "&lt;DataObjectType&gt;Edit" form type in
    ''' RecordEditByDataObject. Both Init overloads set it before anything else.
    ''' </summary>
    Private _VisualAsm As Assembly
    Private _DataObject As IRGDataObject

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property TopPanel As DevExpress.XtraEditors.PanelControl
        Get
            Return Me.BslPanelTop
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property MiddlePanel As DevExpress.XtraEditors.PanelControl
        Get
            Return Me.BslPnlMiddle
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property VisualAsm As Assembly
        Get
            Return _VisualAsm
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overridable ReadOnly Property DataObject As IRGDataObject
        Get
            Return _DataObject
        End Get
    End Property

    ''' <summary>
    ''' When enabled, each button and its matching menu item take their Allow* flag again. When
    ''' disabled, all of them are hidden. Any exception is ignored, so a failure here never reaches
    ''' the caller.
    ''' </summary>
    Private Sub GenericListControl_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        Try
            If Me.Enabled Then
                Me.btnAdd.Visible = Me.AllowAdd
                Me.AddToolStripMenuItem.Visible = Me.AllowAdd
                Me.BtnChange.Visible = Me.AllowChange
                Me.ChangeToolStripMenuItem.Visible = Me.AllowChange
                Me.BtnRemove.Visible = Me.AllowRemove
                Me.RemoveToolStripMenuItem.Visible = Me.AllowRemove
            Else
                Me.btnAdd.Visible = Me.Enabled
                Me.AddToolStripMenuItem.Visible = Me.Enabled
                Me.BtnChange.Visible = Me.Enabled
                Me.ChangeToolStripMenuItem.Visible = Me.Enabled
                Me.BtnRemove.Visible = Me.Enabled
                Me.RemoveToolStripMenuItem.Visible = Me.Enabled
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private WithEvents GricSurface As GenericSurface

    ''' <summary>
    ''' Looks up a public instance property of the runtime type by name and sets it, so derived
    ''' controls' own properties can be reached. A missing property raises ArgumentException, and
    ''' errors from the setter itself are not caught.
    ''' </summary>
    Public Sub SetPropertyValue(propertyName As String, ByVal value As Object)
        Dim prp = Me.GetType.GetProperty(propertyName)
        If prp Is Nothing Then Throw New ArgumentException(String.Format("Unable to set property value for [ {0} ] on {1}", propertyName, Me.GetType.Name))
        prp.SetValue(Me, value, Nothing)
    End Sub

    ''' <summary>
    ''' Same lookup as SetPropertyValue, but a missing property or any failure while setting it is
    ''' silently ignored.
    ''' </summary>
    Public Sub SetPropertyValueIfExists(propertyName As String, ByVal value As Object)
        Try
            Dim prp = Me.GetType.GetProperty(propertyName)
            If prp Is Nothing Then Return
            prp.SetValue(Me, value, Nothing)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The Generic Grid Controls Grid
    ''' </summary>
    ''' <value>Returns the GridControl</value>
    ''' <remarks></remarks>
    Public ReadOnly Property GridControl() As DevExpress.XtraGrid.GridControl
        Get
            Return Me.BslGridControl
        End Get
    End Property

    Public ReadOnly Property GridView() As DevExpress.XtraGrid.Views.Grid.GridView
        Get
            Return Me.BslGridView
        End Get
    End Property

    ''' <summary>
    ''' Sets the left panel visible or hidden
    ''' </summary>
    ''' <value>Set to true or false</value>
    ''' <remarks></remarks>
    <DefaultValue(True)>
    Public Property LeftPanelVisible() As Boolean Implements IGenericListControl.LeftPanelVisible
        Get
            Return Me.BslPanelLeft.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.BslPanelLeft.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the top panel visible or hidden
    ''' </summary>
    ''' <value>Set to true or false</value>
    ''' <remarks></remarks>
    <DefaultValue(True)>
    Public Property TopPanelVisible() As Boolean Implements IGenericListControl.TopPanelVisible
        Get
            Return Me.BslPanelTop.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.BslPanelTop.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the bottom panel visible or hidden
    ''' </summary>
    ''' <value>Set to true or false</value>
    ''' <remarks></remarks>
    <DefaultValue(True)>
    Public Property BottomPanelVisible() As Boolean Implements IGenericListControl.BottomPanelVisible
        Get
            Return Me.BslPanelBottom.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.BslPanelBottom.Visible = Value
        End Set
    End Property

    ' Sets the grid read only or editable
    Private _GridEditable As Boolean

    ''' <summary>
    ''' GridEditableChanged is raised only when the value actually changes. The view's Editable
    ''' option and the "activate grid edit" menu item are pushed on every set, so setting the same
    ''' value again re-syncs those controls.
    ''' </summary>
    <DefaultValue(False)>
    Public Property GridEditable() As Boolean
        Get
            Return _GridEditable
        End Get
        Set(ByVal Value As Boolean)
            If _GridEditable <> Value Then
                _GridEditable = Value
                RaiseEvent GridEditableChanged()
            Else
                _GridEditable = Value
            End If

            Me.BslGridView.OptionsBehavior.Editable = Value
            Me.ActivateGridEditToolStripMenuItem.Visible = Value
        End Set
    End Property

    Public Event GridEditableChanged()

    ''' <summary>
    ''' False when the grid is not editable, has no data source, or is bound to something other than
    ''' a DataTable, because GetChanges returns Nothing in those cases. DataTable.GetChanges also
    ''' returns Nothing when no rows are pending, which is why that Nothing check is needed.
    ''' </summary>
    Public Function HasChanges() As Boolean
        If Not GridEditable Then Return False
        If Me.GridControl.DataSource Is Nothing Then Return False
        Dim datTable = GetChanges()
        If datTable Is Nothing Then Return False
        Return datTable.Rows.Count > 0
    End Function

    Public Function GetChanges() As DataTable
        If Not Me.GridEditable Then Return Nothing
        If Me.GridControl.DataSource Is Nothing Then Return Nothing
        If TypeOf Me.GridControl.DataSource Is DataTable Then
            Return DirectCast(Me.GridControl.DataSource, DataTable).GetChanges()
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends only the changed rows to the data object. AcceptChanges on the bound table runs only
    ''' after a successful save, which turns the rows back to Unchanged. On failure the rows keep
    ''' their pending state and errMsg carries the reason. Returns True when there is nothing to
    ''' save.
    ''' </summary>
    Public Function SaveGrid(ByRef errMsg As String) As Boolean
        Dim datTable = GetChanges()
        If datTable Is Nothing Then Return True
        If datTable.Rows.Count = 0 Then Return True
        If Not DataObject.SaveDataTableChanges(datTable, False, errMsg) Then Return False
        If TypeOf Me.GridControl.DataSource Is DataTable Then
            DirectCast(Me.GridControl.DataSource, DataTable).AcceptChanges()
        End If
        Return True
    End Function

    Public Event CellValueChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs)

    Private Sub BslGridView_CellValueChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles BslGridView.CellValueChanged
        RaiseEvent CellValueChanged(sender, e)
    End Sub

    ' Sets the Add button(s) to Visible or Hidden
    Private mbAllowAdd As Boolean = True

    ''' <summary>
    ''' Sets the visibility of the button and the menu item at once.
    ''' GenericListControl_EnabledChanged reads the stored flag again when the control is
    ''' re-enabled, and BslGridView_InitNewRow and double-click adding also check it.
    ''' </summary>
    <DefaultValue(True)>
    Public Property AllowAdd() As Boolean Implements IGenericListControl.AllowAdd
        Get
            Return mbAllowAdd
        End Get
        Set(value As Boolean)
            Me.btnAdd.Visible = value
            Me.AddToolStripMenuItem.Visible = value
            mbAllowAdd = value
        End Set
    End Property

    ' Sets the Change button(s) to Visible or Hidden
    Private mbAllowChange As Boolean = True

    <DefaultValue(True)>
    Public Property AllowChange() As Boolean Implements IGenericListControl.AllowChange
        Get
            Return mbAllowChange
        End Get
        Set(value As Boolean)
            Me.BtnChange.Visible = value
            Me.ChangeToolStripMenuItem.Visible = value
            mbAllowChange = value
        End Set
    End Property

    ' Sets the Remove button(s) to Visible or Hidden
    Private mbAllowRemove As Boolean = True

    <DefaultValue(True)>
    Public Property AllowRemove() As Boolean Implements IGenericListControl.AllowRemove
        Get
            Return mbAllowRemove
        End Get
        Set(value As Boolean)
            Me.BtnRemove.Visible = value
            Me.RemoveToolStripMenuItem.Visible = value
            mbAllowRemove = value
        End Set
    End Property

    ' Sets the Print button(s) to Visible or Hidden
    Private mbAllowPrint As Boolean = True

    <DefaultValue(True)>
    Public Property AllowPrint() As Boolean
        Get
            Return mbAllowPrint
        End Get
        Set(value As Boolean)
            Me.BtnPrint.Visible = value
            Me.PrintToolStripMenuItem.Visible = value
            mbAllowPrint = value
        End Set
    End Property

    ' Sets the Preview button(s) to Visible or Hidden
    Private mbAllowPreview As Boolean = True

    <DefaultValue(True)>
    Public Property AllowPreview() As Boolean
        Get
            Return mbAllowPreview
        End Get
        Set(value As Boolean)
            Me.BtnPreview.Visible = value
            Me.PreviewToolStripMenuItem.Visible = value
            mbAllowPreview = value
        End Set
    End Property

    ' Sets the Export button(s) to Visible or Hidden
    Private mbAllowExport As Boolean = True

    <DefaultValue(True)>
    Public Property AllowExport() As Boolean
        Get
            Return mbAllowExport
        End Get
        Set(value As Boolean)
            Me.BtnExport.Visible = value
            Me.ExportToolStripMenuItem.Visible = value
            mbAllowExport = value
        End Set
    End Property

    ' Shows or hides the refresh button
    Private mbAllowRefresh As Boolean = False

    ''' <summary>
    ''' Hidden by default. Unlike the other Allow* flags it has no menu item, only the toolbar
    ''' button.
    ''' </summary>
    <DefaultValue(False)>
    Public Property AllowRefresh() As Boolean
        Get
            Return mbAllowRefresh
        End Get
        Set(value As Boolean)
            Me.BtnRefresh.Visible = value
            mbAllowRefresh = value
        End Set
    End Property

    ''' <summary>
    ''' Copied into the print header's criteria line by BasePrintGrid. GridRefresh rewrites it
    ''' through SelectionCriteriaCalc after every reload.
    ''' </summary>
    Private _selectionCriteria As String = String.Empty
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <DefaultValue("")>
    Public Property SelectionCriteria As String
        Get
            Return _selectionCriteria
        End Get
        Set(value As String)
            _selectionCriteria = value
        End Set
    End Property

    Private _SelectMessageId As Long

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectMessageId As Long Implements IGenericListControl.SelectMessageId
        Get
            Return _SelectMessageId
        End Get
        Set(value As Long)
            _SelectMessageId = value
        End Set
    End Property

#End Region

#Region "Interface Properties"

    ''' <summary>
    ''' Maps the interface's IsLoading onto the base control's IsLoading, which GridRefresh checks
    ''' to skip reloads while the filter surface is being built.
    ''' </summary>
    Private Property IGenericListControl_IsLoading() As Boolean Implements IGenericListControl.IsLoading
        Get
            Return Me.IsLoading
        End Get
        Set(value As Boolean)
            Me.IsLoading = value
        End Set
    End Property

    ''' <summary>
    ''' Get / Set current (focussed) row's id value or 0 if none selected
    ''' </summary>
    ''' <remarks></remarks>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CurrentId() As Object Implements IGenericListControl.CurrentId
        Get
            ' Returns Nothing before Init. A negative focused handle (no row, a group row or the
            ' new-item row) gives 0. Otherwise it returns the first column of the focused data
            ' row, which the list treats as the record id. For example, focused handle 3 returns
            ' row 3's column 0 value. Errors are shown and give Nothing.
            If Not Me.Initialised Then Return Nothing
            Try
                With Me.BslGridView
                    If .FocusedRowHandle < 0 Then
                        Return 0 ' Keep NewItemRow behaviour the same
                    End If
                    Return .GetDataRow(.FocusedRowHandle)(0)
                End With
            Catch ex As Exception
                ShowEx(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Return Nothing
            End Try
        End Get
        Set(ByVal value As Object)

            ' LocateByValue searches the first column starting at handle 0. Integer.MinValue means
            ' no match, and the focus is then left unchanged. An empty column set exits before the
            ' search.
            Try
                With Me.BslGridView
                    If .Columns.Count = 0 Then Exit Property
                    Dim row = .LocateByValue(0, .Columns(0), value)
                    If row <> Integer.MinValue Then
                        .FocusedRowHandle = row
                    End If
                End With

            Catch ex As Exception
                ShowEx(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Initialises the Generic Server Control 
    ''' </summary>
    ''' <param name="SysArgs">Reference to the application SystemArguments</param>
    ''' <remarks></remarks>
    Public Overridable Sub Init(ByVal SysArgs As ISystemArguments)
        ' The field is assigned before the check, and DataObject must already be set. The
        ' Init(parentForm/visualAsm, datObject) overloads guarantee this by calling DataObjectInit
        ' first.
        Me.SysArgs = SysArgs
        If SysArgs Is Nothing Then Throw New ArgumentException("SysArgs not set on Init")
        If Me.DataObject Is Nothing Then Throw New ArgumentException(String.Format("Data Object Not Set for {0}", Me.ToString))
        ' The object-events channel is used by SendMessage and by RecordDelete's cache calls, so
        ' both need Init to have run.
        Me.objObjectEvents = SysArgs.ObjectEvents
        Me.MiddlePanel.BringToFront()
        Me.Initialised = True
    End Sub

    Public Overridable Sub Init(ByVal parentForm As Object, ByVal datObject As IRGDataObject) Implements IGenericListControl.Init
        ' Edit forms are looked up in the assembly that defines the parent form's type.
        Me._VisualAsm = Assembly.GetAssembly(parentForm.GetType)
        DataObjectInit(datObject)
        Init(datObject.SysArgs)
        ' InitCommon must run after Init(SysArgs), because ExtraContextMenusLoad throws when
        ' SysArgs is not yet set.
        InitCommon()
    End Sub
    Public Overridable Sub Init(ByVal visualAsm As Assembly, ByVal datObject As IRGDataObject) Implements IGenericListControl.Init
        Me._VisualAsm = visualAsm
        DataObjectInit(datObject)
        Init(datObject.SysArgs)
        InitCommon()
    End Sub
    Private _DeletedDateColumnName As String
    Private _UsesDeletedDate As Boolean
    Private _IsDeletedFont As Font

    ''' <summary>
    ''' Converts the data object's deleted-date field name with Generic.ToWords. When the result is
    ''' empty, soft-delete handling is off. When it is not, an italic copy of the row font is made
    ''' for BslGridView_RowStyle, and the "hide deleted" check box is shown.
    ''' </summary>
    Private Sub DataObjectInit(ByVal datObject As IRGDataObject)
        _DataObject = datObject
        _DeletedDateColumnName = Generic.ToWords(datObject.DeletedDateFieldName)
        _UsesDeletedDate = _DeletedDateColumnName.Length > 0
        If _UsesDeletedDate Then
            With Me.BslGridView.Appearance.Row
                _IsDeletedFont = New Font(.Font, .Font.Style Or FontStyle.Italic)
            End With
        End If
        ChkHideDeleted.Visible = _UsesDeletedDate
    End Sub

    ''' <summary>
    ''' Passes the message straight to the object-events channel set in Init, so it fails before
    ''' Init has run.
    ''' </summary>
    Public Sub SendMessage(ByVal MessageId As Long, ByVal Message As String) Implements IGenericListControl.SendMessage
        objObjectEvents.SendMessage(MessageId, Message)
    End Sub
    ''' <summary>
    ''' IsLoading stays True while the filter surface creates its controls. Any
    ''' ControlEditValueChanged raised meanwhile reaches GridRefresh, which returns early. The
    ''' Finally block clears the flag even when building fails.
    ''' </summary>
    Private Sub InitCommon()
        Try
            Me.IsLoading = True

            Me.GricSurface = New GenericSurface
            ' Places the data object's filter-group properties as controls in the top panel.
            ' GricSurface_ControlsAdded then resizes that panel to fit them.
            Me.GricSurface.Init(Me.BslPanelTop, Me.DataObject, IRGDataObject.PropertyGroupIndex.Filters, Me.VisualAsm)

            ExtraContextMenusLoad()
        Catch ex As Exception
            Throw ex
        Finally
            Me.IsLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Passing Nothing as the id is how RecordEditByDataObject recognises a new record.
    ''' </summary>
    Public Sub RecordNew()
        RecordEdit(Nothing)
    End Sub

    ''' <summary>
    ''' Selected record(s) in the grid in semicolon delimited format
    ''' </summary>
    ''' <returns>String containing the semicolon delimited values of the selected rows in the grid</returns>
    ''' <remarks></remarks>
    Public Function CurrentIdsAsString() As String Implements IGenericListControl.CurrentIdsAsString
        ' Joins the selected ids with semicolons, adding a separator only before the second and
        ' later ids. For example, selected ids 4, 7 and 9 give "4;7;9". Before Init, or with no
        ' selection, the result is an empty string.
        Dim count As Integer
        If Not Me.Initialised Then Return String.Empty
        Dim sb As New System.Text.StringBuilder
        For Each id As Integer In CurrentIds()
            If count > 0 Then sb.Append(";")
            sb.Append(id)
            count += 1
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Fetches the selected rows from the list control
    ''' </summary>
    ''' <returns>Currently selected Ids</returns>
    ''' <remarks></remarks>
    Public Function CurrentIds() As Collection
        ' Reads column 0 of each selected row and converts it to Integer, so non-integer keys such
        ' as Guids fail. The failure is reported through ShowEx, and the ids gathered before it
        ' are returned. The result is a 1-based VB Collection.
        Dim currentIdCollection = New Collection
        If Not Me.Initialised Then Return currentIdCollection
        Dim gvList As GridView = BslGridControl.MainView
        Try
            With gvList
                If .SelectedRowsCount > 0 Then
                    Dim selRows As Integer() = .GetSelectedRows
                    Dim i As Integer
                    For i = 0 To selRows.Length - 1
                        currentIdCollection.Add(CType(.GetDataRow(selRows(i))(0), Integer))
                    Next i
                End If
            End With
            Return currentIdCollection
        Catch ex As Exception
            ShowEx(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Return currentIdCollection
        End Try
    End Function

    ''' <summary>
    ''' Gets currently selected datarow
    ''' </summary>
    ''' <returns>Current datarow</returns>
    ''' <remarks></remarks>
    Public Function CurrentDataRow() As DataRow
        ' Uses the main view only. GetFocusedViewsDataRow, by contrast, follows whichever view has
        ' focus, which may be a detail view. Returns Nothing for negative handles and on any
        ' error.
        If Not Me.Initialised Then Return Nothing
        Dim View As GridView = BslGridControl.MainView
        Try
            With View
                If .FocusedRowHandle < 0 Then
                    Return Nothing
                End If
                Return .GetDataRow(.FocusedRowHandle)
            End With
        Catch

            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the number of rows in the grid
    ''' </summary>
    ''' <returns>RowCount</returns>
    ''' <remarks></remarks>
    Public Function RowCount() As Integer
        ' Counts the rows of the bound table, including rows hidden by grid column filters, not
        ' the rows the view shows. For a DataSet only the first table is counted, and any other
        ' source gives 0.
        If Not Me.Initialised Then Return 0
        If Me.BslGridControl.DataSource Is Nothing Then Return 0

        With Me.BslGridControl
            If TypeOf .DataSource Is DataTable Then
                Return DirectCast(.DataSource, DataTable).Rows.Count
            Else
                If TypeOf .DataSource Is DataSet Then
                    Return DirectCast(.DataSource, DataSet).Tables(0).Rows.Count
                Else
                    Return 0
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' Exports the current grid data to a comma delimited file
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub DevGridExport()
        ' The start folder is the "Data" folder beside the nearest folder named "bin" in any
        ' casing. For example, C:\App\bin\Debug becomes C:\App\Data.
        Dim fdgSaveExport As New SaveFileDialog()

        Dim initialDir As String = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath.ToString())
        Dim binDir As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(initialDir)
        ' Walks up the parent folders until one is named "bin" or the root is passed, at which
        ' point binDir becomes Nothing.
        Do While binDir IsNot Nothing AndAlso Not String.Equals(binDir.Name, "bin", StringComparison.OrdinalIgnoreCase)
            binDir = binDir.Parent
        Loop
        ' If no bin folder is found, or bin has no parent, the start folder stays the executable's
        ' own folder.
        If binDir IsNot Nothing AndAlso binDir.Parent IsNot Nothing Then initialDir = System.IO.Path.Combine(binDir.Parent.FullName, "Data")

        Try
            With fdgSaveExport
                .Filter = "Comma Separated Value files (*.csv)|*.csv"
                .FileName = "Export.csv"
                .InitialDirectory = initialDir
                .OverwritePrompt = True
                ' Any dialog result other than Cancel exports to the chosen file name.
                If .ShowDialog <> DialogResult.Cancel Then
                    GridExport(CType(Me.BslGridControl.DefaultView, GridView), .FileName)
                End If

            End With
        Catch ex As Exception
            ShowErrMsg(System.Reflection.MethodBase.GetCurrentMethod().Name, ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Exports the passed grid data to a comma delimited file
    ''' </summary>
    ''' <param name="view">Grid to export</param>
    ''' <param name="szFileName">Export file name</param>
    ''' <remarks></remarks>
    Private Function GridExport(ByRef view As GridView, ByVal szFileName As String) As String
        ' Builds the whole CSV as one string in memory: a caption line for visible columns, then
        ' one line per visible row. It then writes the file, offers to open it and returns the
        ' text.
        Dim columns As DevExpress.XtraGrid.Columns.GridColumn()
        ' An empty view returns an empty string without creating a file or showing any message.
        If view.RowCount = 0 Then Return ""

        Dim szData As String = ""
        Dim szRowData As String
        Dim szField As String
        Dim intRow As Integer
        Dim col As DevExpress.XtraGrid.Columns.GridColumn

        ' Export Titles
        ReDim columns(view.Columns.Count - 1)
        For Each col In view.Columns
            If col.VisibleIndex <> -1 Then
                columns(col.VisibleIndex) = col
                szData = szData & col.Caption
                szData = szData & ","
            End If
        Next
        szData = szData & vbCrLf
        'Export Data
        intRow = view.GetNextVisibleRow(-1)
        ' GetNextVisibleRow(-1) gives the first visible index and returns Integer.MinValue after
        ' the last. Each visible index is turned into a row handle before reading cells, so
        ' grouping and filtering in the view decide which rows are exported.
        Do Until intRow = Integer.MinValue
            szRowData = ""
            For Each col In view.Columns
                If col.VisibleIndex <> -1 Then
                    If Len(szRowData) > 0 Then szRowData = szRowData & ","
                    ' The exported value is the formatted display text. For example, a value shown
                    ' with format "#,##0.00" exports as 1,234.50, and because it contains a comma
                    ' it is then quoted.
                    szField = view.GetRowCellDisplayText(view.GetVisibleRowHandle(intRow), col)
                    ' A field with a comma, quote or line break is wrapped in quotes with its quotes
                    ' doubled, unless it is already wrapped in quotes with none inside.
                    If szField.IndexOf(",") > -1 OrElse szField.IndexOf("""") > -1 OrElse szField.IndexOf(vbCr) > -1 OrElse szField.IndexOf(vbLf) > -1 Then
                        ' Worked cases: Smith, J becomes "Smith, J"; He said "hi" becomes "He said
                        ' ""hi"""; "a,b" already quoted with no inner quotes is written unchanged.
                        If szField.StartsWith("""") And szField.EndsWith("""") AndAlso szField.Length > 1 AndAlso szField.IndexOf("""", 1) = szField.Length - 1 Then
                            szRowData = szRowData & szField
                        Else
                            szRowData = szRowData & """" & szField.Replace("""", """""") & """"
                        End If
                    Else
                        szRowData = szRowData & szField
                    End If
                    szField = ""
                End If
            Next
            szData = szData & szRowData & vbCrLf
            intRow = view.GetNextVisibleRow(intRow)
        Loop

        ' Save File and display it if requested
        Try
            ' CreateText replaces an existing file. The save dialog has already asked before
            ' overwriting.
            Dim myFile As System.IO.StreamWriter = System.IO.File.CreateText(szFileName)
            myFile.Write(szData)
            myFile.Close()
            If MsgBox("Would you like to open the file", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Opens the file with whatever program the system associates with .csv files.
                System.Diagnostics.Process.Start(szFileName)
            Else
                MsgBox("Export saved as: " & szFileName)
            End If
        Catch ex As Exception
            MsgBox("Export Failed: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        ' The text is returned even when writing the file failed; that failure is only shown in a
        ' message box.
        Return szData
    End Function

#End Region
#Region "Grid Control Data Source"

    ''' <summary>
    ''' The filter surface exists only between InitCommon and Close, so these pass-through methods
    ''' throw ApplicationException outside that window.
    ''' </summary>
    Public Function GetControlValueByPropertyName(propertyName As String) As Object Implements IGenericListControl.GetControlValueByPropertyName
        If GricSurface Is Nothing Then Throw New ApplicationException("Generic Surface Not set.")
        Return GricSurface.GetControlValueByPropertyName(propertyName)
    End Function

    Public Sub SetControlValueByPropertyName(propertyName As String, value As Object) Implements IGenericListControl.SetControlValueByPropertyName
        If GricSurface Is Nothing Then Throw New ApplicationException("Generic Surface Not set.")
        GricSurface.SetControlValue(propertyName, value)
    End Sub

    Public Sub SetControlValueByPropertyName(propertyName As String, value As Object, isReadOnly As Boolean) Implements IGenericListControl.SetControlValueByPropertyName
        If GricSurface Is Nothing Then Throw New ApplicationException("Generic Surface Not set.")
        GricSurface.SetControlValue(propertyName, value, isReadOnly)
    End Sub

    ''' <summary>
    ''' Refresh filter drop downs 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RefreshDependantControlDataSources()
        If GricSurface Is Nothing Then Throw New ApplicationException("Generic Surface Not set.")
        ' Reload dependant filter drop down data sources
        Me.GricSurface.RefreshDependantControlDataSources()
    End Sub

    ''' <summary>
    ''' Overridable hook called once from InitCommon. The base version requires SysArgs and adds the
    ''' UI action items, so an override that does not call it loses those items.
    ''' </summary>
    Public Overridable Sub ExtraContextMenusLoad()
        If SysArgs Is Nothing Then
            Throw New NotImplementedException(String.Format("_SysArgs is not initialized for {0}.", Me.GetType.ToString))
        End If
        UIActionMenusLoad()
    End Sub
    ''' <summary>
    ''' Empty hook that Close calls, for overrides that added their own menu items.
    ''' </summary>
    Public Overridable Sub ExtraContextMenusUnload()
    End Sub

    ''' <summary>
    ''' Only hides the grid and keeps its data source. LoadGridDataSource makes it visible again on
    ''' the next refresh.
    ''' </summary>
    Public Sub GridClear() Implements IGenericListControl.GridClear
        Me.BslGridControl.Visible = False
    End Sub

    ''' <summary>
    ''' Refresh the grid
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GridRefresh() Implements IGenericListControl.GridRefresh

        'Don't refresh as a result of a lookup being used
        If Me.IsLoading() Or IsInitializing() Then Return
        ' GridLoading is True during the reload so that column filter, position and sort events
        ' fired by the column rebuild do not replace the saved temporary layout. It is cleared
        ' before RestoreTemporaryLayout, which sets it again itself. Load errors are shown, not
        ' rethrown, and the steps after the Try still run.
        Try
            GridLoading = True
            LoadGridDataSource()
            GridLoading = False
            RestoreTemporaryLayout()
        Catch exp As Exception
            ShowErrMsg("Grid Refresh", exp.ToString)
        Finally
            GridLoading = False
        End Try

        ' The map is rebuilt after every load because the tables and views it points to have been
        ' replaced.
        ObjectTypeDataInit()
        SelectionCriteriaCalc()
        ButtonEnableStatesRefresh()
    End Sub

    ''' <summary>
    ''' Set whether deleted rows should be hidden in the grid
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <remarks></remarks>
    <DefaultValue(True)>
    Public Property HideDeleted As Boolean
        Get
            ' Backed by the check box. Changing it fires CheckedChanged, which refreshes the grid,
            ' and the value is passed to FetchList so deleted rows are filtered by the data
            ' object.
            Return ChkHideDeleted.Checked
        End Get
        Set(value As Boolean)
            ChkHideDeleted.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Fetches with the filter surface's arguments. The data object returns either a DataSet, whose
    ''' first table becomes the main level, or a DataTable. Any other result type fails at the
    ''' DirectCast and is rethrown to GridRefresh.
    ''' </summary>
    Private Sub LoadGridDataSource()
        If Me.DataObject Is Nothing Then Exit Sub
        Try

            Dim result = DataObject.FetchList(GricSurface.GetFilterArguments, String.Empty, Me.HideDeleted)

            Dim dt As DataTable

            With Me.BslGridControl
                ' The old source is detached first, so DataMember is never changed while the
                ' previous data is still bound.
                .DataSource = Nothing
                If TypeOf result Is DataSet Then
                    With DirectCast(result, DataSet)
                        dt = .Tables(0)
                        ' More than one table means the DataSet carries detail tables, so the
                        ' expand and collapse menu items are shown.
                        Me.MasterDetailEnabled = .Tables.Count > 1
                    End With
                    .DataMember = dt.TableName
                Else
                    dt = DirectCast(result, DataTable)
                    .DataMember = String.Empty
                    Me.MasterDetailEnabled = False
                End If
                .DataSource = result

                With Me.BslGridView
                    ' Columns are regenerated from the first table on every load. Column settings
                    ' are therefore reset, and only a restored temporary layout brings the user's
                    ' arrangement back.
                    .Columns.Clear()
                    .PopulateColumns(dt)
                    If .Columns.Count > 0 Then

                        ' Only for a plain DataTable is the first grid column hidden, and only
                        ' when it is the table's first (id) column. For a DataSet the id column
                        ' stays visible.
                        If TypeOf result Is DataTable Then
                            Dim datTable As DataTable = DirectCast(result, DataTable)
                            If BslGridView.Columns(0).FieldName = datTable.Columns(0).ColumnName Then
                                Me.BslGridView.Columns(0).VisibleIndex = -1
                            End If
                        End If

                        ' Hide the first concurrency column
                        For Each column As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                            If column.FieldName.StartsWith("Concur") Then
                                column.Visible = False
                                Exit For
                            End If
                        Next

                        ' Set the editor "column.ColumnEdit" for the column if the 
                        'table column's extended property "UIHint" names one
                        For Each col As DataColumn In dt.Columns
                            If col.ExtendedProperties.ContainsKey("UIHint") Then
                                Select Case col.ExtendedProperties("UIHint").ToString
                                    Case "ColorEdit"
                                        Dim ce As New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
                                        ce.StoreColorAsInteger = True
                                        .Columns(col.ColumnName).ColumnEdit = ce
                                    Case "DateTimeEdit"
                                        Dim dte As New RepositoryItemDateEdit
                                        With CType(dte, RepositoryItemTextEdit)
                                            .Mask.EditMask = "g"
                                            .Mask.UseMaskAsDisplayFormat = True
                                        End With
                                        .Columns(col.ColumnName).ColumnEdit = dte
                                    Case "PictureEdit"
                                        Dim pic As New RepositoryItemPictureEdit
                                        With pic
                                            .SizeMode = PictureSizeMode.Stretch
                                            .CustomHeight = 108
                                        End With
                                        Me.BslGridView.OptionsView.RowAutoHeight = True
                                        .Columns(col.ColumnName).MaxWidth = 100
                                        .Columns(col.ColumnName).ColumnEdit = pic
                                End Select
                            End If

                            ' Numeric formatting is applied to every column, with or without a
                            ' UIHint.
                            NumericDisplayDataApplyToColumn(Me.BslGridView, col)

                            ' Read-only table columns become non-editable in the grid.
                            ' Hidden-mapped columns are skipped here.
                            If col.ReadOnly Then
                                If col.ColumnMapping <> MappingType.Hidden Then .Columns(col.ColumnName).OptionsColumn.AllowEdit = False
                            End If
                        Next
                        .BestFitColumns()  'Enables autosize of column on initial form load so it's at its optimum size

                    End If
                End With ' - view
                .Visible = True
            End With ' - List


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "UIAction"

    ''' <summary>
    ''' Reads an extended property of the form "&lt;code&gt;|Sum". For example, "N2|Sum" shows
    ''' 1234.5 as 1,234.50 and adds a Sum summary formatted {0:N2}. An unknown code leaves the
    ''' format as it is, but "Sum" in the second part still adds the summary.
    ''' </summary>
    Private Sub NumericDisplayDataApplyToColumn(gv As GridView, datColumn As DataColumn)
        If datColumn.ExtendedProperties.ContainsKey("NumericDisplayData") Then
            Dim tmp = Split(datColumn.ExtendedProperties("NumericDisplayData").ToString, "|")

            ' The grid column is looked up by the DataColumn's name, which is its field name.
            With gv.Columns(datColumn.ColumnName)
                Select Case tmp(0)
                    Case "N0"
                        .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        .DisplayFormat.FormatString = "n0"
                        .SummaryItem.DisplayFormat = "{0:N0}"
                    Case "N2"
                        .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        .DisplayFormat.FormatString = "#,##0.00"
                        .SummaryItem.DisplayFormat = "{0:N2}"
                    Case "N3"
                        .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        .DisplayFormat.FormatString = "#,##0.000"
                        .SummaryItem.DisplayFormat = "{0:N3}"
                End Select
                If tmp.Length > 1 AndAlso tmp(1) = "Sum" Then
                    .SummaryItem.FieldName = .FieldName
                    .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                End If
            End With

        End If
    End Sub

    ''' <summary>
    ''' Nothing is added when the data object has no actions. Otherwise a separator named
    ''' MnuActionsSeparator comes first, then one item per action named "Mnu&lt;Key&gt;" with the
    ''' action in its Tag. The list is kept so ContextMenuOpening can enable items and
    ''' UIActionMenusUnLoad can remove them.
    ''' </summary>
    Public Overridable Sub UIActionMenusLoad()
        Dim mnuActions = DataObject.GetUIActions()
        If mnuActions.Count = 0 Then Exit Sub

        ' Seperator
        Dim tsp As New ToolStripSeparator
        tsp.Name = "MnuActionsSeparator"
        Me.BslContextMenuStrip.Items.Add(tsp)

        ' UIActions 
        Me.UiActionToolStripMenuItems = New List(Of ToolStripMenuItem)

        For Each mnuAction In mnuActions
            Dim tsm As New ToolStripMenuItem(mnuAction.Caption, Nothing, AddressOf Me.UIActionMenu_Click)
            tsm.Name = String.Format("Mnu{0}", mnuAction.Key)
            tsm.Tag = mnuAction
            Me.UiActionToolStripMenuItems.Add(tsm)
            Me.BslContextMenuStrip.Items.Add(tsm)
        Next

    End Sub
    ''' <summary>
    ''' Takes the action from the clicked item's Tag and gives it a new Ids list on every click.
    ''' Single-mode actions get CurrentId, which is 0 when no row is focused. If the action names an
    ''' edit data object, an edit form for record 0 is opened before the data object processes the
    ''' action. An error message is shown in preference to an info message.
    ''' </summary>
    Private Sub UIActionMenu_Click(sender As Object, e As EventArgs)
        Try
            Dim action As UIAction = CType(DirectCast(sender, ToolStripMenuItem).Tag, UIAction)
            action.Sender = Me
            action.Ids = New List(Of Object)
            Select Case action.SelectMode
                Case UIAction.SelectModeIndex.Single
                    action.Ids.Add(CurrentId)
                Case UIAction.SelectModeIndex.Multiple
                    action.Ids.Add(CurrentIds)

            End Select
            ' Set up an Edit Form
            If action.EditDataObject IsNot Nothing Then
                action.EditForm = RecordEditByDataObject(action.EditDataObject, 0)
            End If
            ' Process the Menu Item
            DataObject.ProcessUIAction(action)
            If action.ErrMsg.Length > 0 Then
                ShowErrMsg(action.ErrMsg)
            ElseIf action.InfoMsg.Length > 0 Then
                ShowMsg(action.InfoMsg, action.Caption)
            End If
        Catch ex As Exception
            ShowErrMsg(ex.ToString)
        End Try

    End Sub

    Private UiActionToolStripMenuItems As List(Of ToolStripMenuItem)

    ''' <summary>
    ''' Removes the action items and their separator from the menu.
    ''' </summary>
    Public Overridable Sub UIActionMenusUnLoad()
        ' Removes the items one by one and the separator by its key, then clears the list so
        ' ContextMenuOpening skips action handling.
        If Me.UiActionToolStripMenuItems Is Nothing Then Exit Sub
        For Each tsm In Me.UiActionToolStripMenuItems
            RemoveHandler tsm.Click, AddressOf Me.UIActionMenu_Click
            Me.BslContextMenuStrip.Items.Remove(tsm)
        Next
        Me.BslContextMenuStrip.Items.RemoveByKey("MnuActionsSeparator")
        Me.UiActionToolStripMenuItems = Nothing

    End Sub

#End Region

#Region "Group by panel"

    Private _GroupByPanelVisible As Boolean = True
    <DefaultValue(True)>
    Public Property GroupByPanelVisible As Boolean Implements IGenericListControl.GroupByPanelVisible
        Get
            Return _GroupByPanelVisible
        End Get
        Set(value As Boolean)
            ' Shows or hides the view's "group by" panel at the top of the grid.
            _GroupByPanelVisible = value
            Me.BslGridView.OptionsView.ShowGroupPanel = value
        End Set
    End Property

#End Region

#Region "AllowMultiSelect"

    Private _AllowMultiSelect As Boolean
    <DefaultValue(False)>
    Public Property AllowMultiSelect() As Boolean Implements IGenericListControl.AllowMultiSelect
        Get
            Return Me._AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            ' Also changes how ButtonEnableStatesRefresh sets the buttons and which path
            ' RecordDelete takes.
            Me._AllowMultiSelect = value
            Me.BslGridView.OptionsSelection.MultiSelect = value
        End Set
    End Property

#End Region

#Region "Implements IGenericListControl"

    ''' <summary>
    ''' Searches the main view.
    ''' </summary>
    Public Function FindRowById(Value As Object) As Integer
        Return Me.FindRowById(CType(Me.BslGridControl.MainView, GridView), Value)
    End Function

    ''' <summary>
    ''' Moves the focus from the first row down, comparing column 0 with Value, and stops on a
    ''' match, leaving that row focused. The result is the loop counter. For 5 rows with a match on
    ''' the third it returns 3. With no match the loop finishes and returns 6, with the focus on the
    ''' last row. Returns -1 before Init and 0 for a Nothing view.
    ''' </summary>
    Public Function FindRowById(gv As GridView, Value As Object) As Integer
        If Not Me.Initialised Then Return -1
        If gv Is Nothing Then Return 0

        Dim result As Integer
        With gv
            .BeginUpdate()
            .MoveFirst()
            Dim RowCount = gv.RowCount
            For result = 1 To RowCount
                Dim datRow = .GetDataRow(.FocusedRowHandle)
                If datRow IsNot Nothing AndAlso datRow(0).Equals(Value) Then Exit For
                .MoveNext()
            Next
            .EndUpdate()
        End With
        Return result
    End Function

    ''' <summary>
    ''' Declaration to enable Fixed Record Delete
    ''' </summary>
    ''' <remarks></remarks>
    Public Event RowDeleted()

    ''' <summary>
    ''' Chooses the table from the runtime type name of the data source. For a DataSet the first
    ''' table is used, and any other source is ignored.
    ''' </summary>
    Public Sub RowRemoveById(ByVal value As Object)
        Dim datTable As DataTable
        Select Case Me.BslGridControl.DataSource.GetType.Name
            Case "DataTable"
                datTable = DirectCast(Me.BslGridControl.DataSource, DataTable)
            Case "DataSet"
                datTable = DirectCast(Me.BslGridControl.DataSource, DataSet).Tables(0)
            Case Else
                Exit Sub
        End Select
        Me.RowRemoveById(datTable, value)
    End Sub

    ''' <summary>
    ''' Builds a DataTable.Select expression on the first column, such as [Id]=&lt;value formatted
    ''' by AddDelimiters&gt;. Only an exact single match is removed. Zero or several matches change
    ''' nothing and raise no event.
    ''' </summary>
    Public Sub RowRemoveById(ByVal datTable As DataTable, ByVal value As Object)
        If Not Me.Initialised Then Exit Sub
        Dim SearchValue = Torvovia.Core.Data.SQLServerClient.AddDelimiters(value)
        Dim searchPhrase = String.Format("[{0}]={1}", datTable.Columns(0).ColumnName, SearchValue)
        Dim rows() As DataRow = datTable.Select(searchPhrase)
        If rows.Length <> 1 Then Exit Sub
        ' Delete followed by AcceptChanges removes the row from the table without leaving a
        ' Deleted row behind, so it does not count as a pending grid change.
        rows(0).Delete()
        ButtonEnableStatesRefresh()
        rows(0).AcceptChanges()

        RaiseEvent RowDeleted()
    End Sub

    ''' <summary>
    ''' Does nothing while disabled or before Init. With multi-select, no selection disables Change
    ''' and Remove, one row enables both, and several rows enable Remove only. Without multi-select
    ''' both follow whether one row is selected or a valid row is focused. Print, preview and export
    ''' need at least one row in the view.
    ''' </summary>
    Public Overridable Sub ButtonEnableStatesRefresh()
        If Not (Me.Enabled AndAlso Me.Initialised) Then Exit Sub

        If Me.AllowMultiSelect Then
            Select Case Me.BslGridView.SelectedRowsCount
                Case 0
                    Me.BtnChange.Enabled = False
                    Me.ChangeToolStripMenuItem.Enabled = False
                    Me.BtnRemove.Enabled = False
                    Me.RemoveToolStripMenuItem.Enabled = False
                Case 1
                    Me.BtnChange.Enabled = True
                    Me.ChangeToolStripMenuItem.Enabled = True
                    Me.BtnRemove.Enabled = True
                    Me.RemoveToolStripMenuItem.Enabled = True
                Case Else
                    Me.BtnChange.Enabled = False
                    Me.ChangeToolStripMenuItem.Enabled = False
                    Me.BtnRemove.Enabled = True
                    Me.RemoveToolStripMenuItem.Enabled = True
            End Select
        Else
            Dim bEnabled = Me.BslGridView.SelectedRowsCount = 1 Or Not Me.BslGridView.FocusedRowHandle = DevExpress.XtraGrid.GridControl.InvalidRowHandle
            Me.BtnChange.Enabled = bEnabled
            Me.ChangeToolStripMenuItem.Enabled = bEnabled
            Me.BtnRemove.Enabled = bEnabled
            Me.RemoveToolStripMenuItem.Enabled = bEnabled
        End If

        Dim bHasRows = Me.BslGridView.RowCount > 0
        Me.BtnPrint.Enabled = bHasRows
        Me.PrintToolStripMenuItem.Enabled = bHasRows
        Me.BtnPreview.Enabled = bHasRows
        Me.PreviewToolStripMenuItem.Enabled = bHasRows
        Me.BtnExport.Enabled = bHasRows
        Me.ExportToolStripMenuItem.Enabled = bHasRows
    End Sub


    ''' <summary>
    ''' SelectMode stops double-click editing of a row and makes Enter raise OKClicked.
    ''' </summary>
    Private mMode As IGenericListControl.ListFormModeIndex = IGenericListControl.ListFormModeIndex.Normal
    <DefaultValue(IGenericListControl.ListFormModeIndex.Normal)>
    Public Property Mode As IGenericListControl.ListFormModeIndex Implements IGenericListControl.Mode
        Get
            Return mMode
        End Get
        Set(ByVal value As IGenericListControl.ListFormModeIndex)
            mMode = value
        End Set
    End Property

    ''' <summary>
    ''' The caller keeps LastVisibleIndex between calls so a column can be put back where it was.
    ''' For example, hiding a column at index 3 stores 3, and showing it again restores index 3.
    ''' Hiding an already hidden column leaves the stored index unchanged.
    ''' </summary>
    Public Sub GridColVisibleSet(ByRef MyGridView As GridView, ByVal FieldName As String, ByVal HideColumn As Boolean, ByRef LastVisibleIndex As Integer)
        If Not Me.Initialised Then Exit Sub
        Dim bc As GridColumn = MyGridView.Columns(FieldName)
        If bc Is Nothing Then Exit Sub
        With bc
            If HideColumn Then
                If .VisibleIndex > -1 Then
                    LastVisibleIndex = .VisibleIndex
                    .VisibleIndex = -1
                End If
            Else
                If .VisibleIndex < 0 Then
                    .VisibleIndex = LastVisibleIndex
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reads column 0 of each selected row as Integer and skips zero ids. For example, rows with
    ''' ids 0, 5 and 8 give {5, 8}. Returns Nothing before Init or on any error, for example a
    ''' non-integer id.
    ''' </summary>
    Public Function GetSelectedIds() As Integer()
        If Not Me.Initialised Then Return Nothing
        Dim al As New ArrayList
        Dim gvView As GridView = Me.BslGridControl.MainView
        Try
            With gvView
                For Each Row As Integer In .GetSelectedRows
                    If CInt(.GetDataRow(Row)(0)) <> 0 Then
                        al.Add(CInt(gvView.GetDataRow(Row)(0)))
                    End If
                Next
                Return DirectCast(al.ToArray(GetType(Integer)), Integer())
            End With
        Catch
        End Try
        Return Nothing
    End Function

    Public Sub LocateById(ByVal value As Integer)

    End Sub

#End Region

#Region "User settings"


    Public Overridable Sub UserSettingsSave()
    End Sub

    Public Overridable Sub UserSettingsLoad()
    End Sub

#End Region

#Region "Context Menu"
    ''' <summary>
    ''' The item is appended at the end of the menu, after any UI action items. The caller wires its
    ''' Click handler, and the name allows lookup by key.
    ''' </summary>
    Public Function AddContextMenuItem(controlName As String, text As String) As ToolStripMenuItem
        Dim result As New ToolStripMenuItem(text)
        result.Name = controlName
        BslContextMenuStrip.Items.Add(result)
        Return result
    End Function

    Public Function AddContextMenuSeparator(controlName As String) As ToolStripSeparator
        Dim result As New ToolStripSeparator
        result.Name = controlName
        BslContextMenuStrip.Items.Add(result)
        Return result
    End Function

    ''' <summary>
    ''' Handlers can change the title, fonts, landscape setting and footer, or set Handled to stop
    ''' the built-in printing.
    ''' </summary>
    Public Event BeforeGridPrint(ByVal sender As Object, ByVal e As BeforeGridPrintEventArguments)

    Public Overridable Sub PrintGrid(ByVal previewFirst As Boolean)
        ' Each call starts from new default print arguments.
        BasePrintGrid(previewFirst, New BeforeGridPrintEventArguments)
    End Sub
    ''' <summary>
    ''' Fills criteria and user name only when SysArgs is set, so BeforeGridPrint handlers see and
    ''' can override them. When not handled, the arguments are stored in a field so the header and
    ''' footer callbacks, which run during CreateDocument, can read them.
    ''' </summary>
    Public Overridable Sub BasePrintGrid(ByVal previewFirst As Boolean, ByVal e As BeforeGridPrintEventArguments)
        If Not Me.Initialised OrElse DesignMode Then Exit Sub

        If Not Me.BslGridControl.IsPrintingAvailable Then
            MessageBoxHelper.MessageBoxShow("Printing is not available at this time (print dll not installed).", "Print Grid", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        If Me.SysArgs IsNot Nothing Then
            e.Criteria = Me.SelectionCriteria
            e.UserName = Me.SysArgs.AppUserName
        End If
        RaiseEvent BeforeGridPrint(Me, e)

        If Not e.Handled Then
            mCurrentBeforeGridPrintEventArguments = e

            Dim ps1 As New DevExpress.XtraPrinting.PrintingSystem()
            Dim printableComponentLink1 As DevExpress.XtraPrinting.PrintableComponentLink = New DevExpress.XtraPrinting.PrintableComponentLink(ps1)
            printableComponentLink1.Component = Me.BslGridControl
            With printableComponentLink1
                AddHandler .CreateReportHeaderArea, AddressOf Me.PrintableGridComponentLink_CreateReportHeaderArea
                AddHandler .CreateReportFooterArea, AddressOf Me.PrintableGridComponentLink_CreateReportFooterArea
                ' Margins use hundredths of an inch: half an inch top and bottom, a fifth of an
                ' inch left and right.
                With .Margins
                    .Bottom = 50
                    .Top = 50
                    .Left = 20
                    .Right = 20
                End With
                .Landscape = e.Landscape

                ' A4 is the default, and Letter is used only when the application registry's
                ' default paper kind says so.
                .PaperKind = System.Drawing.Printing.PaperKind.A4
                If CoreRegistry.AppReg(SysArgs).DefaultPaperKind = System.Drawing.Printing.PaperKind.Letter Then
                    .PaperKind = System.Drawing.Printing.PaperKind.Letter
                End If

                .CreateDocument()

                ' Preview opens a non-modal form that shares the link's printing system. Otherwise
                ' the print dialog is shown directly.
                If previewFirst Then
                    Dim frm As New ReportPreviewForm(Me.SysArgs, My.Resources.Printers2)
                    frm.ReportName = e.Title
                    frm.PrintingSystem = printableComponentLink1.PrintingSystem
                    frm.Show()
                Else
                    .PrintDlg()
                End If
                ' The document already exists by now, so detaching the area handlers does not
                ' affect what is printed or previewed.
                RemoveHandler .CreateReportHeaderArea, AddressOf Me.PrintableGridComponentLink_CreateReportHeaderArea
                RemoveHandler .CreateReportFooterArea, AddressOf Me.PrintableGridComponentLink_CreateReportFooterArea
            End With

        End If
    End Sub

    ''' <summary>
    ''' Left set after each print. The area callbacks exit while it is Nothing.
    ''' </summary>
    Dim mCurrentBeforeGridPrintEventArguments As BeforeGridPrintEventArguments

    ''' <summary>
    ''' Stacks header lines from the top down. The title gets its font height plus 5, then the
    ''' subtitle. The user name on the left (400 wide) and the print date on the right (300 wide)
    ''' share one line. The criteria line comes last. For example, a 20-high title font and a
    ''' 15-high subtitle place the user/date line at 40.
    ''' </summary>
    Private Sub PrintableGridComponentLink_CreateReportHeaderArea(sender As Object, e As DevExpress.XtraPrinting.CreateAreaEventArgs)
        If Not Me.Initialised OrElse Me.mCurrentBeforeGridPrintEventArguments Is Nothing Then Exit Sub
        Dim rect As RectangleF = New RectangleF(0, 0, 0, 0)
        Dim top As Single = 0
        Dim height As Single = 20
        Dim width As Single = e.Graph.ClientPageSize.Width
        With Me.mCurrentBeforeGridPrintEventArguments
            If .Title <> "" Then
                ' Title
                e.Graph.StringFormat = New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Center)
                e.Graph.Font = .TitleFont
                height = e.Graph.Font.GetHeight() + 5
                rect = CreatePrintRectangleForText(width, top, 0, height, DockStyle.Fill)
                e.Graph.DrawString(.Title, Color.Black, rect, BorderSide.None)
                top = top + height
            End If

            If .SubTitle <> "" Then
                ' SubTitle
                e.Graph.StringFormat = New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Center)
                e.Graph.Font = .SubTitleFont
                height = e.Graph.Font.GetHeight()
                rect = CreatePrintRectangleForText(width, top, 0, height, DockStyle.Fill)
                e.Graph.DrawString(.SubTitle, Color.Black, rect, BorderSide.None)
                top = top + height
            End If

            ' Height is reset so that when neither user nor date is printed, the criteria line is
            ' not pushed down by an empty line.
            height = 0
            ' User
            If .UserName <> "" Then
                e.Graph.StringFormat = New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Near)
                e.Graph.Font = .FooterTextFont
                height = e.Graph.Font.GetHeight() + 2
                rect = CreatePrintRectangleForText(width, top, 400, height, DockStyle.Left)
                e.Graph.DrawString("Printed By: " & .UserName, Color.Black, rect, BorderSide.None)
            End If

            ' Date
            If .ShowDateTimePrinted Then
                e.Graph.StringFormat = New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Far)
                e.Graph.Font = .FooterTextFont
                height = e.Graph.Font.GetHeight() + 2
                rect = CreatePrintRectangleForText(width, top, 300, height, DockStyle.Right)
                e.Graph.DrawString("Printed On " & .DatePrinted.ToString(.DatePrintedFormat), Color.Black, rect, BorderSide.None)
            End If
            top = top + height
            ' Criteria
            If .Criteria <> "" Then
                e.Graph.StringFormat = New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Near)
                e.Graph.Font = .CriteriaFont
                height = e.Graph.Font.GetHeight() + 2
                rect = CreatePrintRectangleForText(width, top, 0, height, DockStyle.Fill)
                e.Graph.DrawString("Criteria: " & .Criteria, Color.Black, rect, BorderSide.None)
                top = top + height
            End If
        End With ' - mCurrentBeforeGridPrintEventArguments
    End Sub

    ''' <summary>
    ''' Left places a box of the given width at x 0. Right places it against the right edge: a 700
    ''' page and width 300 give x 400. Fill and any other style span the whole page width and ignore
    ''' the width argument.
    ''' </summary>
    Private Function CreatePrintRectangleForText(pageWidth As Single, top As Single, width As Single, height As Single, dock As DockStyle) As RectangleF
        Select Case dock
            Case DockStyle.Left
                Return New RectangleF(0, top, width, height)
            Case DockStyle.Right
                Return New RectangleF(pageWidth - width, top, width, height)
            Case DockStyle.Fill
                Return New RectangleF(0, top, pageWidth, height)
            Case Else
                Return New RectangleF(0, top, pageWidth, height)
        End Select
    End Function

    ''' <summary>
    ''' Draws the optional footer text as a single centred line at the top of the footer area.
    ''' </summary>
    Private Sub PrintableGridComponentLink_CreateReportFooterArea(sender As Object, e As DevExpress.XtraPrinting.CreateAreaEventArgs)
        If Not Me.Initialised OrElse mCurrentBeforeGridPrintEventArguments Is Nothing Then Exit Sub
        Dim top As Single = 0
        Dim height As Single = 20
        Dim width As Single = e.Graph.ClientPageSize.Width
        With Me.mCurrentBeforeGridPrintEventArguments
            If .FooterText <> "" Then
                Dim rect As RectangleF
                ' Footer
                e.Graph.StringFormat = New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Center)
                e.Graph.Font = .FooterTextFont
                height = e.Graph.Font.GetHeight()
                rect = CreatePrintRectangleForText(width, top, 0, height, DockStyle.Fill)
                e.Graph.DrawString(.FooterText, Color.Black, rect, BorderSide.None)
                top = top + height
            End If
        End With ' - mCurrentBeforeGridPrintEventArguments
    End Sub

    ''' <summary>
    ''' Attaches or detaches the whole context menu from the grid. The menu items themselves are not
    ''' changed.
    ''' </summary>
    Private mbPopUpMenuEnabled As Boolean = True
    <DefaultValue(True)>
    Public Property PopUpMenuEnabled() As Boolean
        Get
            Return (mbPopUpMenuEnabled)
        End Get
        Set(ByVal value As Boolean)
            With Me.BslGridControl
                If value Then
                    .ContextMenuStrip = Me.BslContextMenuStrip
                Else
                    .ContextMenuStrip = Nothing
                End If
            End With
            mbPopUpMenuEnabled = value
        End Set
    End Property

    Private Sub PopUpMenuHandler(sender As Object, e As EventArgs) Handles AddToolStripMenuItem.Click, PrintToolStripMenuItem.Click, PreviewToolStripMenuItem.Click, ExportAsCSVToolStripMenuItem.Click, RemoveToolStripMenuItem.Click, ChangeToolStripMenuItem.Click
        If Not Me.Initialised Then Exit Sub
        Try
            ' Dispatch is by the item's Text, so renaming a menu caption in the designer silently
            ' stops that item from doing anything. Exceptions here are shown in a message.
            Select Case CType(sender, ToolStripItem).Text
                Case "&Add"
                    Me.RecordNew()
                Case "&Change"
                    Me.RecordChange()
                Case "&Remove"
                    Me.RecordDelete()
                Case "&Print"
                    Me.PrintGrid(False)
                Case "Pre&view"
                    Me.PrintGrid(True)
                ' Either of two captions leads to the same CSV export.
                Case "&Comma Separated Values (.CSV)", "Export As &CSV"
                    ' Export the list to a CSV file
                    Me.DevGridExport()
            End Select
        Catch exp As Exception
            ShowErrMsg(exp.ToString)
        End Try
    End Sub

    Private Sub TsmReactivateDeletedItem_Click(sender As Object, e As EventArgs) Handles TsmReactivateDeletedItem.Click
        Try
            ReactivateDeletedItem()
        Catch exp As Exception
            ShowErrMsg(exp.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the focused view, which may be a detail view. It reactivates the record through the
    ''' data object for that row's own table, using the row's first column as the id.
    ''' </summary>
    Private Sub ReactivateDeletedItem()
        Dim datRow = GetFocusedViewsDataRow()
        If datRow Is Nothing Then Exit Sub

        Dim id = datRow(0)
        Dim datObject = DataObject.FetchListDataObjectByTableName(GetDataRowTableName(datRow))
        datObject.ReactivateDeletedRecord(id)
    End Sub

    ''' <summary>
    ''' Show popup menu if the use right clicks the list
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles BslContextMenuStrip.Opening
        If Not Me.Initialised Then Exit Sub

        RaiseEvent GridContextMenuPopup(sender, e)
        ContextMenuOpening(sender, e)
    End Sub

    ''' <summary>
    ''' Runs each time the menu opens. In soft-delete lists a deleted focused row shows the
    ''' reactivate item, and for protected records only super-admin users see it. A live row gets
    ''' Remove from AllowRemove and hides reactivate. Single-mode UI actions are enabled only when
    ''' the focused handle is not Integer.MinValue, and multiple-mode items are not touched.
    ''' </summary>
    Public Overridable Sub ContextMenuOpening(sender As Object, e As System.EventArgs)
        Try
            Dim ri = Me.BslGridView.FocusedRowHandle
            If _UsesDeletedDate Then
                If IsDeletedRow(ri) Then
                    Dim dataRow = Me.BslGridView.GetDataRow(ri)
                    If dataRow Is Nothing Then
                        RemoveToolStripMenuItem.Enabled = False
                        Me.TsmReactivateDeletedItem.Visible = False
                    End If
                    Dim id = dataRow(0)
                    If DataObjectIsProtected(Me.DataObject, id, "") Then
                        TsmReactivateDeletedItem.Visible = Me.DataObject.SysArgs.IsSuperAdminUser
                    Else
                        TsmReactivateDeletedItem.Visible = True
                    End If
                Else
                    RemoveToolStripMenuItem.Enabled = Me.AllowRemove
                    Me.TsmReactivateDeletedItem.Visible = False
                End If
            End If

            If Me.UiActionToolStripMenuItems Is Nothing Then Exit Sub

            Dim bEnabled = Not ri = Integer.MinValue
            For Each mnuItem As ToolStripMenuItem In Me.UiActionToolStripMenuItems
                Select Case CType(mnuItem.Tag, UIAction).SelectMode
                    Case UIAction.SelectModeIndex.Single
                        mnuItem.Enabled = bEnabled
                End Select
            Next

        Catch ex As Exception
            ShowErrMsg(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Each toolbar button checks Initialised and then does the same thing as its context-menu
    ''' item.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        If Not Me.Initialised Then Exit Sub
        RecordNew()
    End Sub

    Private Sub BtnChange_Click(sender As Object, e As EventArgs) Handles BtnChange.Click
        If Not Me.Initialised Then Exit Sub
        RecordChange()
    End Sub

    Private Sub BtnRemove_Click(sender As Object, e As EventArgs) Handles BtnRemove.Click
        If Not Me.Initialised Then Exit Sub
        RecordDelete()
    End Sub

    Private Sub BtnPrint_Click(sender As Object, e As EventArgs) Handles BtnPrint.Click
        If Not Me.Initialised Then Exit Sub
        PrintGrid(False)
    End Sub

    Private Sub BtnPreview_Click(sender As Object, e As EventArgs) Handles BtnPreview.Click
        If Not Me.Initialised Then Exit Sub
        PrintGrid(True)
    End Sub

    Private Sub BtnExport_Click(sender As Object, e As EventArgs) Handles BtnExport.Click
        If Not Me.Initialised Then Exit Sub
        DevGridExport()
    End Sub

#End Region


    ''' <summary>
    ''' Asks the data object to load the detail data for the master row before the grid expands it.
    ''' The sender is used because the expanding view may itself be a detail level.
    ''' </summary>
    Private Sub BslGridView_MasterRowExpanding(sender As Object, e As MasterRowCanExpandEventArgs) Handles BslGridView.MasterRowExpanding
        If Not Me.Initialised Then Exit Sub
        Try
            If DataObject Is Nothing Then Exit Sub
            Dim datRow As DataRow = CType(sender, GridView).GetDataRow(e.RowHandle)
            DataObject.FetchListMasterRowExpanding(datRow)
            RaiseEvent MasterRowExpanding(sender, e)
        Catch ex As Exception
            ShowErrMsg(System.Reflection.MethodBase.GetCurrentMethod().Name, ex.ToString)
        End Try
    End Sub

    Private Sub BslGridView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles BslGridView.CustomDrawCell
        If Not Me.Initialised Then Exit Sub
        RaiseEvent CustomDrawCell(sender, e)
    End Sub

    ''' <summary>
    ''' In an editable grid, editing is blocked unless the "activate grid edit" item is checked and
    ''' AllowChange is on. In every other case handlers get GridShowingEditor and may still cancel.
    ''' </summary>
    Private Sub BslGridView_ShowingEditor(sender As Object, e As CancelEventArgs) Handles BslGridView.ShowingEditor
        If Not Me.Initialised Then Exit Sub
        If Me.GridEditable AndAlso (Not Me.ActivateGridEditToolStripMenuItem.Checked Or Not Me.AllowChange) Then
            e.Cancel = True
        Else
            RaiseEvent GridShowingEditor(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' A row counts as deleted when its deleted-date column differs from Constants.EmptyDateValue.
    ''' Lists without that column, and handles that have no data row, give False.
    ''' </summary>
    Public Function IsDeletedRow(rowHandle As Integer) As Boolean
        If Not _UsesDeletedDate Then Return False
        Dim dataRow As DataRow = Me.BslGridView.GetDataRow(rowHandle)
        If dataRow Is Nothing Then Return False
        Return Not CDate(dataRow(_DeletedDateColumnName)) = Interfaces.Constants.EmptyDateValue
    End Function

    Public Event RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs)
    ''' <summary>
    ''' The italic font is set before the event is raised, so outside handlers can still override
    ''' the appearance.
    ''' </summary>
    Private Sub BslGridView_RowStyle(sender As Object, e As RowStyleEventArgs) Handles BslGridView.RowStyle
        If Not Me.Initialised Then Exit Sub
        If IsDeletedRow(e.RowHandle) Then
            e.Appearance.Font = _IsDeletedFont
        End If
        RaiseEvent RowStyle(sender, e)
    End Sub

    Private Sub BslGridView_RowCellStyle(sender As Object, e As RowCellStyleEventArgs) Handles BslGridView.RowCellStyle
        If Not Me.Initialised Then Exit Sub
        RaiseEvent RowCellStyle(sender, e)
    End Sub

    Public Event GridViewValidateRow(sender As Object, e As ValidateRowEventArgs)
    Private Sub BslGridView_ValidateRow(sender As Object, e As ValidateRowEventArgs) Handles BslGridView.ValidateRow
        If Not Me.Initialised Then Exit Sub
        RaiseEvent GridViewValidateRow(sender, e)
    End Sub

    Public Event GridViewRowUpdated(sender As Object, e As RowObjectEventArgs)
    Private Sub BslGridView_RowUpdated(sender As Object, e As RowObjectEventArgs) Handles BslGridView.RowUpdated
        If Not Me.Initialised Then Exit Sub
        RaiseEvent GridViewRowUpdated(sender, e)
    End Sub

    ''' <summary>
    ''' Overridable hook. The base version always returns False, and the Nothing return also
    ''' converts to False for a Boolean.
    ''' </summary>
    Public Overridable Function ExistingEditFormActivated(formName As String, id As Object) As Boolean
        If Not Me.Initialised Then Return Nothing
        Return False
    End Function

#Region "Enhanced Features"

    ' Refresh data button clicked from ToolStrip 
    Private Sub BtnRefresh_Click(sender As Object, e As EventArgs) Handles BtnRefresh.Click
        ' GridRefresh shows its own load errors. This catches failures in the steps after the
        ' load.
        Try
            GridRefresh()
        Catch ex As Exception
            ShowEx(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ' Calculate what the current selection criteria <value>string</value>
    ' has been set to. Then create a sentence to display what the
    ' list is filtered by.
    Private Sub SelectionCriteriaCalc()
        Dim strCriteria As String = String.Empty

        SelectionCriteria = Trim(strCriteria)
    End Sub

    ' Check if a record is protected and return its boolean value
    Private Function DataObjectIsProtected(ByVal datObject As IRGDataObject,
      ByVal id As Object, ByRef errMsg As String) As Boolean
        If datObject Is Nothing Or id Is Nothing Then Return False
        If TypeOf id Is Guid AndAlso DirectCast(id, Guid) = Guid.Empty Then Return False
        If TypeOf id Is Integer AndAlso CInt(id) = 0 Then Return False
        ' Does this Core support Protection?
        Dim pi As PropertyInfo
        pi = datObject.GetType.GetProperty("IsProtected", BindingFlags.Instance Or BindingFlags.Public)
        If pi Is Nothing Then Return False ' No
        ' Open record and check  if it is protected
        Dim openResult As IMethodResult = datObject.OpenRecord(id)
        If openResult.Result <> IMethodResult.MethodResultStatus.SuccessVerbose Then
            errMsg = String.Format("Unable to {0} record. {1}",
        datObject.ClassNameAsWords, openResult.ErrorMessage)
            Return False
        End If
        Return CBool(pi.GetValue(datObject, Nothing))
    End Function

    ' Main procedure for Editing a record or opening a New record
    Public Function RecordEditByDataObject(ByVal datObject As IRGDataObject, ByVal value As Object) As Object
        Dim frm As Object
        Dim errMsg As String = String.Empty
        If DataObjectIsProtected(datObject, value, errMsg) Then
            If Me.SysArgs.IsSuperAdminUser Then

            Else
                MessageBoxHelper.MessageBoxShowWarn("Unable to edit a protected record.", "")
                Return Nothing
            End If
        Else ' NOT protected
            If errMsg.Length > 0 Then
                MessageBoxHelper.MessageBoxShowErr(errMsg, "")
                Return Nothing
            End If
        End If

        ' Existing Edit Form =============================================================================
        Dim formName = String.Format("{0}Edit", datObject.GetType.Name)
        Dim namespaceClassName = String.Format("{0}.{1}", VisualAsm.GetName.Name, formName)
        Dim type As System.Type = VisualAsm.GetType(namespaceClassName)
        ' When the assembly has no such type, an open form with the same name showing the same Id
        ' is restored, activated and returned. Otherwise a GenericEditForm is built around the
        ' data object.
        If type Is Nothing Then
            Dim openForms As FormCollection = System.Windows.Forms.Application.OpenForms
            For i = 0 To openForms.Count - 1
                If openForms(i).Name = formName Then
                    Dim editForm = CType(openForms(i), GenericEditForm)
                    If editForm.Id.Equals(value) Then
                        If editForm.WindowState = FormWindowState.Minimized Then editForm.WindowState = FormWindowState.Normal
                        editForm.Activate()
                        editForm.BringToFront()
                        Return openForms(i)
                    End If
                    editForm = Nothing
                End If
            Next

            frm = New GenericEditForm(Me.SysArgs)

            With CType(frm, GenericEditForm)
                .Name = String.Format("{0}Edit", datObject.GetType.Name)
                .InitDataObject(datObject, Me.ParentForm)
                .OpenForm(value, Me.ParentForm)

                ' For a new record (Nothing, 0 or empty Guid), filter values become default
                ' property values. Filters are applied, dependent drop-downs refreshed and filters
                ' applied again so cascaded values settle before AfterDefaultPropertyValuesSet.
                If value Is Nothing OrElse (TypeOf value Is Integer AndAlso CInt(value) = 0) OrElse (TypeOf value Is Guid AndAlso value.Equals(Guid.Empty)) Then

                    .DefaultPropertyValues = Me.GricSurface.GetPropertyControlsWithoutIgnoreValues()
                    .GenericListControlFilterPropertiesApply() ' Remove Filter on new record
                    .RefreshDependantControlDataSources()      ' Cascade Changes
                    .GenericListControlFilterPropertiesApply() ' Apply new filters
                    .AfterDefaultPropertyValuesSet()
                End If

            End With
            Return frm
        End If

        Dim constrParms() As Object = {Me.SysArgs}

        ' A dedicated edit form type is created through its constructor that takes SysArgs. It
        ' always receives the filter defaults, but filters are applied only when value is Nothing.
        frm = Activator.CreateInstance(type, constrParms)
        With DirectCast(frm, GenericEditForm)

            .DefaultPropertyValues = Me.GricSurface.GetPropertyControlsWithoutIgnoreValues()

            ' If an existing record is being fetched don't apply filters
            .OpenForm(value, Me.ParentForm)

            If value Is Nothing Then
                .GenericListControlFilterPropertiesApply() ' Remove Filter on new record
            End If
        End With

        Return frm
    End Function

    Private Sub BslGridControl_DoubleClick(sender As Object, e As EventArgs) Handles BslGridControl.DoubleClick
        If Not Me.Initialised Then Exit Sub
        GridControlDoubleClick(sender, e)
    End Sub

    ''' <summary>
    ''' A new row typed into an editable grid takes the current filter control values for columns
    ''' with the same name, so it matches the list's filter. This happens only when grid editing is
    ''' activated and AllowAdd is on.
    ''' </summary>
    Private Sub BslGridView_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles BslGridView.InitNewRow
        Try

            If Not Me.ActivateGridEditToolStripMenuItem.Checked OrElse Not Me.AllowAdd Then Exit Sub
            Dim vw As GridView = TryCast(sender, GridView)
            Dim propertyControls = Me.GricSurface.GetPropertyControlsWithoutIgnoreValues()
            Dim datRow As DataRow = vw.GetDataRow(e.RowHandle)
            Dim datTable As DataTable = datRow.Table
            For Each pc In propertyControls
                If datTable.Columns.IndexOf(pc.PropertyName) > -1 Then
                    datRow(pc.PropertyName) = Me.GricSurface.GetControlValue(pc.Control)
                End If
            Next

        Catch ex As Exception
            ShowEx(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The focused view can be a detail view. The double-click must hit a valid grid element at the
    ''' current mouse position. In SelectMode a click on a row does nothing here. No focused row
    ''' means add, when AllowAdd and Enabled are on. A row means editing that row's table record by
    ''' its first column, when AllowChange is on.
    ''' </summary>
    Public Sub GridControlDoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim vw = CType(CType(sender, GridControl).FocusedView, GridView)
        If vw Is Nothing Then Exit Sub
        If Not vw.CalcHitInfo(vw.GridControl.PointToClient(Control.MousePosition)).IsValid Then Exit Sub
        Dim SelectedRow As DataRow = GetFocusedViewsDataRow()
        If Not SelectedRow Is Nothing AndAlso Me.Mode = IGenericListControl.ListFormModeIndex.SelectMode Then Exit Sub
        Dim datObject As IRGDataObject = Me.DataObject.FetchListDataObjectByTableName(GetDataRowTableName(SelectedRow))
        If SelectedRow Is Nothing Then
            If Me.AllowAdd And Me.Enabled Then RecordEditByDataObject(datObject, Nothing)
        Else
            If Me.AllowChange Then RecordEditByDataObject(datObject, SelectedRow(0))
        End If
    End Sub

    ''' <summary>
    ''' The focused view may be a detail view, so the row can belong to a child table. Negative
    ''' handles and errors give Nothing.
    ''' </summary>
    Public Function GetFocusedViewsDataRow() As DataRow
        Try
            With CType(Me.GridControl.FocusedView, GridView)
                If .FocusedRowHandle < 0 Then Return Nothing
                Return .GetDataRow(.FocusedRowHandle)
            End With
        Catch ex As Exception
            ShowEx(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' A missing row gives an empty table name, which the data object's table lookup then receives
    ''' as is.
    ''' </summary>
    Private Function GetDataRowTableName(datRow As DataRow) As String
        If datRow Is Nothing Then Return String.Empty
        Return datRow.Table.TableName
    End Function

    ''' <summary>
    ''' Edits through the data object matching the focused row's table, so detail rows open with
    ''' their own data object.
    ''' </summary>
    Public Overridable Sub RecordChange()
        Dim SelectedRow = GetFocusedViewsDataRow()
        If SelectedRow Is Nothing Then Exit Sub
        Dim datObject = DataObject.FetchListDataObjectByTableName(GetDataRowTableName(SelectedRow))
        RecordEditByDataObject(datObject, SelectedRow(0))
    End Sub

    ''' <summary>
    ''' Always uses the list's own data object, whatever the focused row's table. Errors are shown,
    ''' not rethrown.
    ''' </summary>
    Public Overridable Sub RecordEdit(ByVal Value As Object)
        Try
            RecordEditByDataObject(Me.DataObject, Value)
        Catch exp As Exception
            ShowErrMsg(String.Format("{0}.{1} Error: {2}", Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, exp.ToString))
        End Try
    End Sub

    ''' <summary>
    ''' Deletes through the data object of the focused row's table, inside an object-events cache
    ''' that is committed on normal completion and dropped on failure or refusal. Any thrown error
    ''' drops the cache and is shown as a message.
    ''' </summary>
    Public Overridable Sub RecordDelete()
        Dim szDetailText As String = String.Empty
        Dim id As Object
        Dim datClassNameAsWords As String
        Dim permanentText As String = String.Empty
        Dim datObject As IRGDataObject
        Dim errMsg As String = String.Empty
        Try
            Dim dataRow = GetFocusedViewsDataRow()
            If dataRow Is Nothing Then Exit Sub

            datObject = DataObject.FetchListDataObjectByTableName(GetDataRowTableName(dataRow))
            datClassNameAsWords = datObject.ClassNameAsWords

            objObjectEvents.CacheStart()

            ' Multi-select asks once for all selected main-view rows. Protected rows are skipped
            ' with a warning, and any failed delete throws, which drops the cache. On success the
            ' object-type cache is committed. Rows are not removed from the grid's table in this
            ' path.
            If AllowMultiSelect Then
                If datObject.EnforceDelete Then permanentText = "permanently "
                Dim Rows As Integer() = Me.BslGridView().GetSelectedRows()
                Dim answer = MsgBox(String.Format("Remove {0} {1} {2} record(s)", permanentText, Rows.Length, datClassNameAsWords), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, String.Format("Remove selected records {0}", permanentText))
                If answer = MsgBoxResult.Yes Then

                    With datObject
                        For Each rowHandle As Integer In Rows
                            id = Me.BslGridView().GetDataRow(rowHandle).Item(0)
                            If DataObjectIsProtected(datObject, id, errMsg) Then
                                MessageBoxHelper.MessageBoxShowWarn("Unable to delete a protected record.", "")
                                Continue For
                            End If

                            Dim iar = .DeleteRecord(id, True, True)
                            If iar.Result <> IMethodResult.MethodResultStatus.SuccessVerbose Then
                                Throw New Exception(iar.ErrorMessage)
                            End If

                        Next
                    End With
                    objObjectEvents.CacheObjectTypeCommit()
                Else
                    objObjectEvents.CacheDrop()
                End If
                Exit Sub
            End If ' - not single select

            ' Single select
            id = dataRow(0)
            If DataObjectIsProtected(datObject, id, errMsg) Then
                MessageBoxHelper.MessageBoxShowWarn("Unable to delete a protected record.", "")
                objObjectEvents.CacheDrop()
                Exit Sub
            End If

            With datObject
                Dim iar = .OpenRecord(id)
                If iar.Result <> IMethodResult.MethodResultStatus.SuccessVerbose Then
                    Throw New Exception(iar.ErrorMessage)
                End If

                ' A record that is already soft-deleted is deleted for good, and the prompts say
                ' "permanently".
                If .IsDeletedRecord Then
                    .EnforceDelete = True
                    permanentText = "permanently "
                End If

                ' DeleteRecordOK only checks whether the delete is allowed. A refusal shows its
                ' message (if any) and drops the cache. A warning asks OK/Cancel, otherwise a
                ' Yes/No prompt is shown. Only after confirmation is the record deleted and its
                ' row removed straight from the bound table.
                Dim deleteResult = .DeleteRecordOK(id, False)
                If deleteResult.Result <> IMethodResult.MethodResultStatus.SuccessVerbose Then
                    If deleteResult.ErrorMessage.Length > 0 Then
                        MsgBox(deleteResult.ErrorMessage, MsgBoxStyle.OkOnly, String.Format("Remove {0} Record", datClassNameAsWords))
                    End If

                    objObjectEvents.CacheDrop()
                    Exit Sub
                Else
                    If deleteResult.WarningMessage.Length > 0 Then
                        If MsgBox("Warning: " & vbCrLf & deleteResult.WarningMessage & vbCrLf & "Continue ?", MsgBoxStyle.OkCancel, String.Format("Remove {0} record {1}", datClassNameAsWords, permanentText)) = MsgBoxResult.Ok Then
                            deleteResult = .DeleteRecord(id, True, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.SuccessVerbose Then
                                Throw New Exception(deleteResult.ErrorMessage)
                            End If

                            dataRow.Table.Rows.Remove(dataRow)
                        End If
                    ElseIf UserSaysYesToRecordDelete(.UniqueDescription, String.Format("Remove {0} record {1}", datClassNameAsWords, permanentText), permanentText) Then
                        deleteResult = .DeleteRecord(id, True, True)
                        If deleteResult.Result <> IMethodResult.MethodResultStatus.SuccessVerbose Then
                            Throw New Exception(deleteResult.ErrorMessage)
                        End If

                        dataRow.Table.Rows.Remove(dataRow)
                    End If
                End If

            End With
            ' Reached after a successful delete and also when the user cancelled at a prompt, so
            ' the cache is committed in both cases.
            objObjectEvents.CacheCommit()

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            ShowErrMsg(Me.Name & ".RecordDelete Error:", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Example: permanentText "permanently " and detail "ACME" give "Do you want to permanently
    ''' remove the selected record for ACME". No is the default button.
    ''' </summary>
    Private Function UserSaysYesToRecordDelete(ByVal szDetail As String, ByVal szTitle As String, ByVal permanentText As String) As Boolean
        Dim szText = String.Format("Do you want to {0}remove the selected record", permanentText)
        If Len(szDetail) > 0 Then szText = szText & " for " & szDetail
        Return MsgBox(szText, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, szTitle) = MsgBoxResult.Yes
    End Function

#End Region

#Region "Actions"

    ''' <summary>
    ''' If more than one DataTable is present in the dataset identify the view and table for each view, best matched by the TableName to ViewName
    ''' </summary>
    Public Sub ObjectTypeDataInit()
        Dim datSource = Me.BslGridControl.DataSource
        OTDs = New List(Of ObjectTypeData)
        If TypeOf datSource Is DataTable Then
            Dim datTable As DataTable = DirectCast(datSource, DataTable)
            Me.OTDs.Add(New ObjectTypeData(Me.DataObject, datTable, Me.GetViewByTableName(datTable.TableName)))
        ElseIf TypeOf datSource Is DataSet Then
            For Each datTable As DataTable In DirectCast(datSource, DataSet).Tables
                OTDs.Add(New ObjectTypeData(Me.DataObject.FetchListDataObjectByTableName(datTable.TableName), datTable, Me.GetViewByTableName(datTable.TableName)))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Each registered view's data source is read as a DataView and its table name compared.
    ''' Nothing means no current view shows that table.
    ''' </summary>
    Private Function GetViewByTableName(tableName As String) As DevExpress.XtraGrid.Views.Grid.GridView
        Dim vw As DevExpress.XtraGrid.Views.Grid.GridView
        For Each vw In Me.BslGridControl.Views
            If DirectCast(vw.DataSource, DataView).Table.TableName = tableName Then Return vw
        Next
        Return Nothing
    End Function

    Private OTDs As List(Of ObjectTypeData)

    ''' <summary>
    ''' Reacts to object-change notifications for the first mapped table whose data object's type
    ''' matches. Unknown types and tables without a view are ignored. Errors are wrapped in
    ''' ApplicationException and rethrown to the sender.
    ''' </summary>
    Private Sub GenericListControl_ObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, id As Object) Handles MyBase.ObjectChanged

        If Me.BslGridControl.DataSource Is Nothing Or Me.IsDisposed OrElse OTDs Is Nothing Then Exit Sub
        Try
            Dim OTD As ObjectTypeData = Nothing
            For Each o In OTDs
                If o.DataObject.ObjectType() = ObjectType Then
                    OTD = o
                    Exit For
                End If
            Next
            If OTD Is Nothing Then Exit Sub
            ' Has View been created?
            If OTD.View Is Nothing Then Exit Sub
            Dim row As Integer
            Dim tableName As String = OTD.Table.TableName
            Dim viewgrid As GridView
            Select Case Action
                ' Add and update reload everything. With detail tables, the expanded master ids
                ' are captured first and re-expanded afterwards, because the reload rebuilds the
                ' views. The view is then looked up again by table name, and FindRowById moves the
                ' focus onto the changed record.
                Case IObjectEvents.zalbeRexAction.objAdd
                    If Me.OTDs.Count > 1 Then
                        Dim cachedExpandedIds As List(Of Object) = GetExpandedIds(Me.BslGridView)
                        GridRefresh()
                        ExpandByIds(Me.BslGridView, cachedExpandedIds)
                    Else
                        GridRefresh()
                    End If
                    viewgrid = GetViewByTableName(tableName)
                    If viewgrid Is Nothing Then Exit Sub
                    row = FindRowById(viewgrid, id)

                Case IObjectEvents.zalbeRexAction.ObjUpdate
                    If Me.OTDs.Count > 1 Then
                        Dim cachedExpandedIds As List(Of Object) = GetExpandedIds(Me.BslGridView)
                        GridRefresh()
                        ExpandByIds(Me.BslGridView, cachedExpandedIds)
                    Else
                        GridRefresh()
                    End If
                    viewgrid = GetViewByTableName(tableName)
                    If viewgrid Is Nothing Then Exit Sub
                    row = FindRowById(viewgrid, id)
                    ' FindRowById returns 1 to RowCount only when it found the record, and the
                    ' focus is already on that row.
                    If row > 0 AndAlso row <= viewgrid.RowCount Then viewgrid.MakeRowVisible(viewgrid.FocusedRowHandle)

                Case IObjectEvents.zalbeRexAction.objRemove
                    Dim view As GridView = OTD.View
                    Dim neverPostedRecord As Boolean
                    If TypeOf id Is Integer Then
                        If CInt(id) = 0 Then neverPostedRecord = True
                    ElseIf TypeOf id Is Guid Then
                        If DirectCast(id, Guid) = Guid.Empty Then neverPostedRecord = True
                    End If
                    ' Ids 0 or empty Guid belong to records never saved, so the grid is simply
                    ' reloaded.
                    If neverPostedRecord Then
                        GridRefresh()
                    Else
                        ' Otherwise the row is removed locally and the focus stays on the same
                        ' handle, pulled back to the last row. For example, handle 9 in a 10-row
                        ' view becomes 8 once 9 rows remain.
                        Dim rowHandle = view.FocusedRowHandle
                        RowRemoveById(OTD.Table, id)
                        If rowHandle > view.RowCount - 1 Then rowHandle = view.RowCount - 1
                        view.FocusedRowHandle = rowHandle
                    End If
                    view = Nothing
                Case IObjectEvents.zalbeRexAction.ObjRefresh
                    GridRefresh()
            End Select
        Catch ex As Exception
            Throw New ApplicationException(String.Format("{0}.{1} Error: {2}", Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.ToString))
        End Try
    End Sub

    ''' <summary>
    ''' Data row handles run from 0 to DataRowCount - 1. The first-column id of each expanded master
    ''' row is collected.
    ''' </summary>
    Private Function GetExpandedIds(vw As GridView) As List(Of Object)
        Dim result As New List(Of Object)
        For i As Integer = 0 To vw.DataRowCount - 1
            If vw.IsDataRow(i) AndAlso vw.GetMasterRowExpanded(i) Then
                result.Add(vw.GetDataRow(i)(0))
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Detail data is loaded for each id before expanding, and ForceInitialize makes the reloaded
    ''' grid build its rows first. Ids no longer present are skipped.
    ''' </summary>
    Private Sub ExpandByIds(vw As GridView, ids As List(Of Object))
        AddExpandData(vw, ids)
        vw.GridControl.ForceInitialize()
        With vw
            ' Suspend view updates while the master rows are expanded
            .BeginUpdate()
            For Each id In ids
                For i As Integer = 0 To vw.DataRowCount - 1
                    If .IsDataRow(i) AndAlso .GetDataRow(i)(0).Equals(id) Then
                        .SetMasterRowExpanded(i, True)
                        Exit For
                    End If
                Next
            Next
            .EndUpdate()
        End With
    End Sub

    Private Sub AddExpandData(vw As GridView, ids As List(Of Object))
        With vw
            For Each id In ids
                For i As Integer = 0 To vw.DataRowCount - 1
                    If .IsDataRow(i) Then
                        Dim datRow = .GetDataRow(i)
                        If datRow(0).Equals(id) Then
                            Me.DataObject.FetchListMasterRowExpanding(datRow)
                            Exit For
                        End If
                    End If
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' Every filter control change reloads the list. During InitCommon the IsLoading check in
    ''' GridRefresh suppresses this.
    ''' </summary>
    Private Sub GricSurface_ControlEditValueChanged(sender As System.Object, e As System.EventArgs) Handles GricSurface.ControlEditValueChanged
        Try
            GridRefresh()
        Catch ex As Exception
            ShowErrMsg(System.Reflection.MethodBase.GetCurrentMethod().Name, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The base close runs first. The object-events channel is then released, menu unloading errors
    ''' are ignored, and the filter surface is closed and released, after which the surface
    ''' pass-through methods throw.
    ''' </summary>
    Public Overrides Sub Close() Implements IGenericListControl.Close
        MyBase.Close()
        objObjectEvents = Nothing

        Try
            Me.UIActionMenusUnLoad()
            Me.ExtraContextMenusUnload()
        Catch
        End Try

        If Me.GricSurface IsNot Nothing Then
            Me.GricSurface.Close()
            Me.GricSurface = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Adds 34 pixels to the controls' height. For example, 60 high controls give a 94 high top
    ''' panel.
    ''' </summary>
    Private Sub GricSurface_ControlsAdded(ByVal height As Integer, ByVal width As Integer) Handles GricSurface.ControlsAdded
        ' Size the filter panel to fit the filter controls
        Me.BslPanelTop.Height = height + 34

    End Sub

    Private Sub ChkHideDeleted_CheckedChanged(sender As Object, e As EventArgs) Handles ChkHideDeleted.CheckedChanged
        Try
            GridRefresh()
        Catch ex As Exception
            ShowErrMsg(System.Reflection.MethodBase.GetCurrentMethod().Name, ex.ToString)
        End Try

    End Sub

    Public Event OKClicked()

    ''' <summary>
    ''' Delete removes the selection when AllowRemove and Enabled are on. Enter in SelectMode raises
    ''' OKClicked instead of editing.
    ''' </summary>
    Private Sub BslGridView_KeyDown(sender As Object, e As KeyEventArgs) Handles BslGridView.KeyDown
        Try
            Dim gv As BaseView = CType(sender, BaseView)
            If e.KeyCode = Keys.Delete AndAlso UIHelper.DevExpressGrid.SelectedRowsCount(gv) > 0 Then
                If Me.AllowRemove And Me.Enabled Then RecordDelete()
            ElseIf e.KeyCode = System.Windows.Forms.Keys.Enter AndAlso Mode = IGenericListControl.ListFormModeIndex.SelectMode Then
                RaiseEvent OKClicked()
            End If
        Catch exp As Exception
            ShowErrMsg(System.Reflection.MethodBase.GetCurrentMethod().Name, exp.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' For soft-delete lists, the remove button on a deleted row is enabled only for super-admin
    ''' users, and on other rows it follows AllowRemove. ButtonEnableStatesRefresh can set it again
    ''' later.
    ''' </summary>
    Private Sub BslGridView_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles BslGridView.FocusedRowChanged
        ' Selectively grey BtnRemove Button
        Try
            If _UsesDeletedDate Then
                If IsDeletedRow(e.FocusedRowHandle) Then
                    Me.BtnRemove.Enabled = Me.SysArgs.IsSuperAdminUser
                Else
                    Me.BtnRemove.Enabled = Me.AllowRemove
                End If
            End If
        Catch exp As Exception
            ShowErrMsg(System.Reflection.MethodBase.GetCurrentMethod().Name, exp.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Detail views are registered when a master row is first expanded. The map is rebuilt so
    ''' object-change notifications can reach them.
    ''' </summary>
    Private Sub BslGridControl_ViewRegistered(sender As Object, e As DevExpress.XtraGrid.ViewOperationEventArgs) Handles BslGridControl.ViewRegistered
        If Not Me.Initialised Then Exit Sub
        Try
            Me.ObjectTypeDataInit()
            RaiseEvent ViewRegistered(sender, e)
        Catch ex As Exception
            ShowErrMsg(System.Reflection.MethodBase.GetCurrentMethod().Name, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Set by LoadGridDataSource from the number of tables, and shows or hides the expand and
    ''' collapse menu items.
    ''' </summary>
    Private _MasterDetailEnabled As Boolean
    <DefaultValue(False)>
    Public Property MasterDetailEnabled As Boolean
        Get
            Return Me._MasterDetailEnabled
        End Get
        Set(value As Boolean)
            Me._MasterDetailEnabled = value
            ExpandOrCollapseToolStripSeparator.Visible = value
            ExpandAllToolStripMenuItem.Visible = value
            CollapseAllToolStripMenuItem.Visible = value
        End Set
    End Property

    Private Sub ExpandAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExpandAllToolStripMenuItem.Click
        Try
            ExpandOrCollapse(True)
            ExpandOrCollapse(True) ' Have to loop twice otherwise bug with depth of recursion occurs
        Catch ex As Exception
            ShowErrMsg(System.Reflection.MethodBase.GetCurrentMethod().Name, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Expands or collapses the first relation (index 0) of every master row. The Finally block
    ''' makes sure updates resume after a failure.
    ''' </summary>
    Private Sub ExpandOrCollapse(expand As Boolean)
        With Me.BslGridView
            Try
                .BeginUpdate()
                For i As Integer = 0 To .DataRowCount - 1
                    .SetMasterRowExpandedEx(i, 0, expand)
                Next
            Finally
                .EndUpdate()
            End Try
        End With
    End Sub

    Private Sub CollapseAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CollapseAllToolStripMenuItem.Click
        Try
            ExpandOrCollapse(False)
        Catch ex As Exception
            ShowErrMsg(System.Reflection.MethodBase.GetCurrentMethod().Name, ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' When on, the user's column filter, column order and sort are kept in memory after each
    ''' change and reapplied after every refresh, which otherwise regenerates the columns.
    ''' </summary>
    Private _RestoreTemporaryLayoutEnabled As Boolean

    <DefaultValue(False)>
    Public Property RestoreTemporaryLayoutEnabled As Boolean
        Get
            Return Me._RestoreTemporaryLayoutEnabled
        End Get
        Set(value As Boolean)
            Me._RestoreTemporaryLayoutEnabled = value
        End Set
    End Property

    Private TemporaryGridLayout As IO.Stream

    ''' <summary>
    ''' Skipped while GridLoading is set, so layout changes caused by a reload or a restore never
    ''' overwrite the saved layout. The stream is rewound so RestoreTemporaryLayout reads it from
    ''' the start.
    ''' </summary>
    Private Sub SaveTemporaryGridLayout(sender As Object)
        Try
            If Not Me.RestoreTemporaryLayoutEnabled Then Exit Sub
            If Me.GridLoading Then Exit Sub

            Me.TemporaryGridLayout = Nothing
            Me.TemporaryGridLayout = New IO.MemoryStream
            Me.BslGridView.SaveLayoutToStream(Me.TemporaryGridLayout)
            Me.TemporaryGridLayout.Seek(0, IO.SeekOrigin.Begin)

        Catch ex As Exception
            ShowErr(ex)
        End Try
    End Sub

    Private Sub BslGridView_ColumnFilterChanged(sender As Object, e As EventArgs) Handles BslGridView.ColumnFilterChanged
        SaveTemporaryGridLayout(sender)
    End Sub

    Private Sub BslGridView_ColumnPositionChanged(sender As Object, e As EventArgs) Handles BslGridView.ColumnPositionChanged
        SaveTemporaryGridLayout(sender)
    End Sub

    Private Sub BslGridView_EndSorting(sender As Object, e As EventArgs) Handles BslGridView.EndSorting
        SaveTemporaryGridLayout(sender)
    End Sub

    ''' <summary>
    ''' Public flag raised during reloads and layout restores, read by SaveTemporaryGridLayout.
    ''' </summary>
    Public GridLoading As Boolean

    ''' <summary>
    ''' Rewinds the stream after reading, so the same saved layout can be restored again after the
    ''' next refresh.
    ''' </summary>
    Public Sub RestoreTemporaryLayout()
        Try
            If Not Me.RestoreTemporaryLayoutEnabled Then Exit Sub
            If Me.TemporaryGridLayout Is Nothing Then Exit Sub

            Me.GridLoading = True
            Me.BslGridView.RestoreLayoutFromStream(Me.TemporaryGridLayout)
            Me.TemporaryGridLayout.Seek(0, IO.SeekOrigin.Begin)
            Me.GridLoading = False

        Catch ex As Exception
            ShowErr(ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
