' Provides a reusable list screen built around a DevExpress grid inside a layout control, with
' top, middle, left, filter and bottom layout groups, toolbar buttons and matching context-menu
' items. The add, change, remove, print, preview and export permissions live in Boolean fields,
' and each setter shows or hides both the button and its menu item. The EnabledChanged handler
' reads the add, change and remove flags back when the control is re-enabled. When the grid is
' editable, edits to a DataTable data source are collected by GetChanges and written by SaveGrid
' through the data object, which accepts them locally only after a successful save.
Imports System.ComponentModel
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports Torvovia.Interfaces.WelteLix

Namespace WelteLix.Layout.Controls
    Partial Public Class GenericListControl
        Inherits GenericBaseUserControl
        Implements IGenericListControl

        Private WithEvents GricSurface As GenericSurface

        ''' <summary>
        ''' The permission flags start True and hold the remembered setting that EnabledChanged
        ''' restores, which is separate from the button visibility that is cleared while the control
        ''' is disabled.
        ''' </summary>
        Private mbAllowAdd As Boolean = True
        Private mbAllowChange As Boolean = True
        Private mbAllowRemove As Boolean = True
        Private mbAllowPrint As Boolean = True
        Private mbAllowPreview As Boolean = True
        Private mbAllowExport As Boolean = True
        ''' <summary>
        ''' Starts as an empty string rather than Nothing, so reading SelectionCriteria before any
        ''' assignment gives an empty string.
        ''' </summary>
        Private _selectionCriteria As String = String.Empty
        Private _GroupByPanelVisible As Boolean = True
        Private mMode As IGenericListControl.ListFormModeIndex = IGenericListControl.ListFormModeIndex.Normal
        Private mbPopUpMenuEnabled As Boolean = True

        Public Sub New()
            MyBase.New()

            ' This call is required by the designer.
            InitializeComponent()

        End Sub

        ''' <summary>
        ''' The layout-group properties are hidden from the property grid and kept out of designer
        ''' serialization, so they are reached only from code at runtime.
        ''' </summary>
        <Browsable(False)>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property TopPanel() As LayoutControlGroup
            Get
                Return LcgTop
            End Get
        End Property

        <Browsable(False)>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property MiddlePanel() As LayoutControlGroup
            Get
                Return LcgMiddle
            End Get
        End Property

        <Browsable(False)>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property VisualAsm() As System.Reflection.Assembly
            Get
                Return _VisualAsm
            End Get
        End Property

        ' ********************************************************************************
        ' Retrieve a reference to the DataObject associate with this Layout
        ' ********************************************************************************
        <Browsable(False)>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Overridable ReadOnly Property DataObject() As IRGDataObject
            Get
                Return _DataObject
            End Get
        End Property

        Private Sub GenericListControl_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
            ' Any exception while toggling visibility is swallowed, so a change of Enabled never
            ' fails.
            Try
                If Enabled Then     ' Note must also honor the allowAdd etc.. settings when a layout is reenabled
                    Me.btnAdd.Visible = AllowAdd
                    AddToolStripMenuItem.Visible = AllowAdd
                    Me.BtnChange.Visible = AllowChange
                    ChangeToolStripMenuItem.Visible = AllowChange
                    Me.BtnRemove.Visible = AllowRemove
                    RemoveToolStripMenuItem.Visible = AllowRemove
                Else                ' when disabled, turn off the action buttons.
                    ' Enabled is False in this branch, so these lines hide all three buttons and
                    ' menu items; print, preview and export keep whatever visibility they had.
                    Me.btnAdd.Visible = Enabled
                    AddToolStripMenuItem.Visible = Enabled
                    Me.BtnChange.Visible = Enabled
                    ChangeToolStripMenuItem.Visible = Enabled
                    Me.BtnRemove.Visible = Enabled
                    RemoveToolStripMenuItem.Visible = Enabled
                End If
            Catch ex As Exception
                ' ignore  
            End Try
        End Sub

        Public Sub SetPropertyValue(propertyName As String, value As Object)
            ' ********************************************************************************
            'to allow generic updating based on a stored key/value pair.
            ' ********************************************************************************
            Try
                ' Works only for public properties found by name. An unknown name makes
                ' GetProperty return Nothing, and a value of the wrong type makes SetValue fail;
                ' either failure is reported as an ArgumentException naming the property and this
                ' control's type.
                Me.GetType().GetProperty(propertyName).SetValue(Me, value, Nothing)
            Catch ex As Exception
                Throw New ArgumentException($"Unable to set property value for [ {propertyName} ] on {Me.GetType().Name}")
            End Try
        End Sub

        Public ReadOnly Property GridControl() As DevExpress.XtraGrid.GridControl
            Get
                Return BslGridControl
            End Get
        End Property

        Public ReadOnly Property GridView() As DevExpress.XtraGrid.Views.Grid.GridView
            Get
                Return BslGridView
            End Get
        End Property

        <System.ComponentModel.DefaultValue(True)>
        Public Property LeftPanelVisible() As Boolean Implements IGenericListControl.LeftPanelVisible
            Get
                ' Reports True only when the group is exactly Always, so any other
                ' LayoutVisibility state reads back as False.
                Return (Me.LcgLeft.Visibility = LayoutVisibility.Always)
            End Get
            Set(value As Boolean)
                Me.LcgLeft.Visibility = BooleanToLayoutVisibility(value)
            End Set
        End Property

        <System.ComponentModel.DefaultValue(True)>
        Public Property TopPanelVisible() As Boolean Implements IGenericListControl.TopPanelVisible
            Get
                ' This property toggles the filters group LcgFilters, not the LcgTop group exposed
                ' by TopPanel.
                Return (Me.LcgFilters.Visibility = LayoutVisibility.Always)
            End Get
            Set(value As Boolean)
                Me.LcgFilters.Visibility = BooleanToLayoutVisibility(value)
            End Set
        End Property

        <System.ComponentModel.DefaultValue(True)>
        Public Property BottomPanelVisible() As Boolean Implements IGenericListControl.BottomPanelVisible
            Get
                Return Me.LcgBottom.Visibility = LayoutVisibility.Always
            End Get
            Set(value As Boolean)
                Me.LcgBottom.Visibility = BooleanToLayoutVisibility(value)
            End Set
        End Property

        <System.ComponentModel.DefaultValue(False)>
        Public Property GridEditable() As Boolean
            Get
                Return _GridEditable
            End Get
            Set(value As Boolean)
                ' GridEditableChanged is raised only when the value actually changes, so assigning
                ' the same value twice raises it once.
                If (_GridEditable <> value) Then
                    _GridEditable = value
                    RaiseEvent GridEditableChanged()
                Else
                    _GridEditable = value
                End If
                ' The grid option and menu item are set on every assignment, even when the value
                ' is unchanged, which keeps them in step after the designer or other code has
                ' touched them directly.
                BslGridView.OptionsBehavior.Editable = value
                ActivateGridEditToolStripMenuItem.Visible = value
            End Set
        End Property
        ''' <summary>
        ''' Is False whenever the grid is read-only, has no data source, or is bound to something
        ''' other than a DataTable, because GetChanges returns Nothing in those cases.
        ''' </summary>
        Public Function HasChanges() As Boolean
            If GridEditable = False Then Return False
            If Me.GridControl.DataSource Is Nothing Then Return False
            Dim Changes As DataTable = GetChanges()
            ' DataTable.GetChanges returns Nothing when no row is added, modified or deleted, so
            ' this check stands in for an empty result.
            If Changes Is Nothing Then Return False
            Return Changes.Rows.Count > 0
        End Function
        ''' <summary>
        ''' Changes are tracked only for a DataTable bound directly as the DataSource. The result is
        ''' a separate table that holds only the changed rows with their RowState.
        ''' </summary>
        Public Function GetChanges() As DataTable
            If GridEditable = False Then Return Nothing
            If GridControl.DataSource Is Nothing Then Return Nothing
            If TypeOf GridControl.DataSource Is DataTable Then
                Return CType(GridControl.DataSource, DataTable).GetChanges
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns True when there is nothing to save. It returns False only when the data object
        ''' rejects the changes, in which case errMsg carries the message the data object set.
        ''' </summary>
        Public Function SaveGrid(ByRef errMsg As String) As Boolean
            Dim Changes As DataTable = GetChanges()
            If Changes Is Nothing Then Return True
            If Changes.Rows.Count = 0 Then Return True
            ' On failure the method returns before AcceptChanges, so the edits stay pending in the
            ' bound table and a later SaveGrid sends them again.
            If Not DataObject.SaveDataTableChanges(Changes, False, errMsg) Then Return False
            If TypeOf GridControl.DataSource Is DataTable Then
                ' Example: after editing two rows and deleting one, Changes holds three rows. Once
                ' the save succeeds, AcceptChanges removes the deleted row and marks the other two
                ' Unchanged, so HasChanges becomes False and the next save sends nothing.
                CType(GridControl.DataSource, DataTable).AcceptChanges()
            End If
            Return True
        End Function

        Private Sub BslGridView_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles BslGridView.CellValueChanged
            ' Relays the grid view's event unchanged, with the view as sender, so containers can
            ' react to cell edits without wiring to BslGridView.
            RaiseEvent CellValueChanged(sender, e)
        End Sub

        ''' <summary>
        ''' The setter writes the button, the menu item and the stored flag together and does not
        ''' consult Enabled; EnabledChanged later uses the stored flag to decide visibility when the
        ''' control is re-enabled.
        ''' </summary>
        <System.ComponentModel.DefaultValue(True)>
        Public Property AllowAdd As Boolean Implements IGenericListControl.AllowAdd
            Get
                Return mbAllowAdd
            End Get
            Set(ByVal Value As Boolean)
                Me.btnAdd.Visible = Value
                AddToolStripMenuItem.Visible = Value
                mbAllowAdd = Value
            End Set
        End Property

        <System.ComponentModel.DefaultValue(True)>
        Public Property AllowChange() As Boolean Implements IGenericListControl.AllowChange
            Get
                Return mbAllowChange
            End Get
            Set(ByVal Value As Boolean)
                Me.BtnChange.Visible = Value
                ChangeToolStripMenuItem.Visible = Value
                mbAllowChange = Value
            End Set
        End Property

        <System.ComponentModel.DefaultValue(True)>
        Public Property AllowRemove() As Boolean Implements IGenericListControl.AllowRemove
            Get
                Return mbAllowRemove
            End Get
            Set(ByVal Value As Boolean)
                Me.BtnRemove.Visible = Value
                RemoveToolStripMenuItem.Visible = Value
                mbAllowRemove = Value
            End Set
        End Property

        ''' <summary>
        ''' Print, preview and export are not touched by EnabledChanged, so their visibility depends
        ''' only on these setters.
        ''' </summary>
        <System.ComponentModel.DefaultValue(True)>
        Public Property AllowPrint() As Boolean
            Get
                Return mbAllowPrint
            End Get
            Set(ByVal Value As Boolean)
                Me.BtnPrint.Visible = Value
                PrintToolStripMenuItem.Visible = Value
                mbAllowPrint = Value
            End Set
        End Property

        <System.ComponentModel.DefaultValue(True)>
        Public Property AllowPreview() As Boolean
            Get
                Return mbAllowPreview
            End Get
            Set(ByVal Value As Boolean)
                Me.BtnPreview.Visible = Value
                PreviewToolStripMenuItem.Visible = Value
                mbAllowPreview = Value
            End Set
        End Property

        <System.ComponentModel.DefaultValue(True)>
        Public Property AllowExport() As Boolean
            Get
                Return mbAllowExport
            End Get
            Set(ByVal Value As Boolean)
                Me.BtnExport.Visible = Value
                ExportToolStripMenuItem.Visible = Value
                mbAllowExport = Value
            End Set
        End Property

        <System.ComponentModel.DefaultValue(False)>
        Public Property AllowRefresh() As Boolean
            Get
                Return mbAllowRefresh
            End Get
            Set(ByVal Value As Boolean)
                Me.BtnExport.Visible = Value
                ExportToolStripMenuItem.Visible = Value
                mbAllowRefresh = Value
            End Set
        End Property

        ''' <summary>
        ''' Only stores the string; nothing in this class reads it, so its meaning is up to callers
        ''' and the base class.
        ''' </summary>
        <System.ComponentModel.Browsable(False)>
        <System.ComponentModel.DefaultValue("")>
        <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
        Public Property SelectionCriteria As String
            Get
                Return _selectionCriteria
            End Get
            Set(value As String)
                _selectionCriteria = value
            End Set
        End Property

        ''' <summary>
        ''' Hidden from the designer and backed by a field declared outside this part of the class.
        ''' </summary>
        <System.ComponentModel.Browsable(False)>
        <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
        Public Property SelectMessageId As Long Implements IGenericListControl.SelectMessageId
            Get
                Return _SelectMessageId
            End Get
            Set(value As Long)
                _SelectMessageId = value
            End Set
        End Property

        ''' <summary>
        ''' Private, so it is reachable only through the IGenericListControl interface. It forwards
        ''' to the base class, so interface callers and the base class read and write one shared
        ''' loading flag.
        ''' </summary>
        Private Property IsLoading As Boolean Implements IGenericListControl.IsLoading
            Get
                Return MyBase.IsLoading
            End Get
            Set(value As Boolean)
                MyBase.IsLoading = value
            End Set
        End Property

    End Class

End Namespace
