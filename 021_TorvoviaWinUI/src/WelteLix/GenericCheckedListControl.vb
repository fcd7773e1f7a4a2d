' Shows a DevExpress checked list box filled from a list data object and stores the checked set as
' link rows of a many-to-many data object, keyed by a parent value. Init must run first: it sets
' the link data object and the parent and child property names. InitListDataObject then fills the
' list through BindList. CheckedRefresh checks the items whose values appear in the link rows for
' one parent. SaveData writes back by adding link rows for checked values and deleting link rows
' for unchecked ones. Check and selection events set the dirty flag, and SaveData does nothing
' while that flag is false.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix

Namespace WelteLix
Public Class GenericCheckedListControl
    Public Event ItemCheck(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ItemCheckEventArgs)
    Public Event SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Taken from the data object's SysArgs each time DataObject is assigned.
    ''' </summary>
    Private CabSys As ISystemArguments
    ''' <summary>
    ''' Set to True by the ItemCheck and SelectedValueChanged handlers, except while IsInitializing
    ''' is true.
    ''' </summary>
    Private _IsDirty As Boolean

    <Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Items() As DevExpress.XtraEditors.Controls.CheckedListBoxItemCollection
        Get
            Return Me.CheckedListBoxCtrl.Items
        End Get
    End Property

    ''' <summary>
    ''' Returns the values of every item in list order, checked or not.
    ''' </summary>
    Public ReadOnly Property ItemValues() As Object()
        Get
            Dim vals As New List(Of Object)
            With Me.CheckedListBoxCtrl
                For Each itm As DevExpress.XtraEditors.Controls.CheckedListBoxItem In .Items
                    vals.Add(itm.Value)
                Next
            End With
            Return vals.ToArray
        End Get
    End Property

    <Browsable(True)>
    Public Property Caption() As String
        Get
            Return Me.GroupBoxMain.Text
        End Get
        Set(ByVal value As String)
            Me.GroupBoxMain.Text = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property MultiColumn() As Boolean
        Get
            Return Me.CheckedListBoxCtrl.MultiColumn
        End Get
        Set(ByVal value As Boolean)
            Me.CheckedListBoxCtrl.MultiColumn = value
        End Set
    End Property

    <Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property IsDirty() As Boolean
        Get
            Return _IsDirty
        End Get
        Set(ByVal value As Boolean)
            _IsDirty = value
        End Set
    End Property

    Private _DataObject As IRGDataObject
    <Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Protected Property DataObject() As IRGDataObject
        Get
            Return _DataObject
        End Get
        Set(ByVal value As IRGDataObject)
            _DataObject = value
            ' Reads members of value, so assigning Nothing raises a NullReferenceException; Init
            ' rejects Nothing before it gets here.
            Me.objObjectEvents = value.ObjEvents
            Me.CabSys = value.SysArgs
        End Set
    End Property

    Private _HideButtons As Boolean = True
    Public Property HideButtons() As Boolean
        Get
            Return _HideButtons
        End Get
        Set(ByVal value As Boolean)
            _HideButtons = value
            ' The bottom panel holds the check-all and check-none buttons, and its visibility is
            ' the inverse of the flag.
            Me.PanelControlChkLstBottom.Visible = Not value
        End Set
    End Property

    Private _DataObjectInitialised As Boolean = False
    Public ReadOnly Property DataObjectInitialised() As Boolean
        Get
            Return _DataObjectInitialised
        End Get
    End Property

    Private _ListDataObject As Torvovia.Interfaces.WelteLix.IRGDataObject
    <Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ListDataObject As Torvovia.Interfaces.WelteLix.IRGDataObject
        Get
            Return _ListDataObject
        End Get
        Set(value As Interfaces.WelteLix.IRGDataObject)
            _ListDataObject = value
        End Set
    End Property

    Private _ParentPropertyName As String
    Private _ChildPropertyName As String
    Private _InitHasBeenCalled As Boolean
    ''' <summary>
    ''' Stores the link data object and the two property names. CheckedRefresh and
    ''' SaveCheckedListData filter on the parent property, and SaveCheckedListData also sets the
    ''' child property. Sets the flag that InitListDataObject requires.
    ''' </summary>
    Public Overridable Sub Init(ByVal manyToManyDataObject As IRGDataObject, ByVal parentPropertyName As String, childPropertyName As String)
        If manyToManyDataObject Is Nothing Then
            Throw New ArgumentNullException("Many To Many Data Object is not set on Init Call")
        End If
        Me.DataObject = manyToManyDataObject
        Me._ParentPropertyName = parentPropertyName
        Me._ChildPropertyName = childPropertyName
        _InitHasBeenCalled = True

    End Sub

    Private _ListDataObjectArgs As IFilterArguments
    <Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ListDataObjectArgs As IFilterArguments
        Get
            Return _ListDataObjectArgs
        End Get
        Set(value As IFilterArguments)
            _ListDataObjectArgs = value
        End Set
    End Property
    Public Overridable Sub InitListDataObject(listDataObject As IRGDataObject)
        Me.InitListDataObject(listDataObject, Nothing)
    End Sub
    Public Overridable Sub InitListDataObject(listDataObject As IRGDataObject, args As IFilterArguments)
        If _InitHasBeenCalled = False Then
            ' Ordering guard: without Init, the link data object and the property names later used
            ' by refresh and save would be unset.
            Throw New NotImplementedException("Init method must be called before InitListDataObject.")
        End If
        Me.ListDataObject = listDataObject
        If args Is Nothing Then
            ' When the caller gives no filter, a fresh argument instance from the list data object
            ' is used.
            args = listDataObject.CreateInstanceOfFilterArguments
        End If
        Me.ListDataObjectArgs = args
        Me.BindList(args)
        _DataObjectInitialised = True
    End Sub

    Public Sub BindList(args As IFilterArguments)
        With Me.CheckedListBoxCtrl
            ' BeginUpdate and EndUpdate batch the clear and refill into one repaint.
            .BeginUpdate()
            .Items.Clear()
            Dim dtb As DataTable = Me.ListDataObject.FetchListForComboControl(args)
            ' The first column becomes the item value and the second the display text. For
            ' example, a row (5, "Red") gives an unchecked item with value 5 and caption Red. CStr
            ' raises an exception on a DBNull caption.
            Dim lst = (From datrow In dtb Select New DevExpress.XtraEditors.Controls.CheckedListBoxItem(datrow.Item(dtb.Columns(0).ColumnName), CStr(datrow.Item(dtb.Columns(1).ColumnName)), CheckState.Unchecked))
            .Items.AddRange(lst.ToArray)
            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' Unchecks everything, then reads the link rows for parentValue and checks the item matching
    ''' the third column of each row. For example, rows whose third column holds 3 and 7 check items
    ''' 3 and 7. Values with no matching item are ignored by SetItemChecked.
    ''' </summary>
    Public Sub CheckedRefresh(parentValue As Object)
        Me.UnCheckAll()
        Me._ParentValue = parentValue
        Dim args As IFilterArguments = Me.DataObject.CreateInstanceOfFilterArguments
        args.SetProperty(Me._ParentPropertyName, parentValue, New Object() {"="})
        Dim dtb As DataTable = Me.DataObject.GetCheckedListData(args)
        For Each datrow As DataRow In dtb.Rows
            Me.SetItemChecked(datrow(2), True)
        Next

    End Sub

    Private _ParentValue As Object

    ''' <summary>
    ''' Returns True without touching data when nothing changed. Otherwise it takes a snapshot of
    ''' the checked and unchecked values and saves them. IsDirty is not reset here.
    ''' </summary>
    Public Function SaveData(parentId As Object, ByRef errMsg As String) As Boolean
        If Me.IsDirty = False Then
            Return True
        Else
            Return Me.SaveCheckedListData(parentId, Me.GetCheckedValues, Me.GetUnCheckedValues, errMsg)
        End If
    End Function

    Private Function SaveCheckedListData(ByVal parentId As Object, ByVal CheckedValues As Object(), unCheckedValues As Object(), ByRef errMsg As String) As Boolean

        ' One filter is reused: the parent condition stays fixed while the child condition is
        ' overwritten for each value.
        Dim filterargs As Interfaces.IFilterArguments = Me.DataObject.CreateInstanceOfFilterArguments
        filterargs.SetProperty(Me._ParentPropertyName, parentId, New Object() {"="})
        Dim m2mdata As Interfaces.WelteLix.IRGDataObject = Me.DataObject
        Dim val As Integer
        ' All additions run before any deletion, and the first failure returns False. Records
        ' already saved or deleted stay as they are.
        For i = 0 To CheckedValues.Length - 1
            ' Values must convert to Integer, or CInt raises an InvalidCastException.
            val = CInt(CheckedValues(i))
            filterargs.SetProperty(Me._ChildPropertyName, val, New Object() {"="})
            Dim reccount As Integer = m2mdata.RecordCountByFilterArguments(filterargs)
            ' Adds a link only when none exists, which prevents duplicates. For example, with
            ' parent 10, checked values {3, 7} and an existing row (10, 3), only (10, 7) is added.
            If reccount = 0 Then
                m2mdata.AddNew()
                ' On failure, SetPropertyValue is expected to fill errMsg, which reaches the
                ' caller through ByRef.
                If Not m2mdata.SetPropertyValue(Me._ParentPropertyName, parentId, errMsg) Then
                    Return False
                End If
                If Not m2mdata.SetPropertyValue(Me._ChildPropertyName, val, errMsg) Then
                    Return False
                End If
                Dim res As Interfaces.IMethodResult = m2mdata.SaveRecord(False)
                If res.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                    errMsg = res.ErrorMessage
                    Return False
                End If
            End If
        Next
        For i = 0 To unCheckedValues.Length - 1
            val = CInt(unCheckedValues(i))
            filterargs.SetProperty(Me._ChildPropertyName, val, New Object() {"="})
            Dim reccount As Integer = m2mdata.RecordCountByFilterArguments(filterargs)
            ' Deletes only when a link exists. The delete removes every row matching both the
            ' parent and the child value.
            If reccount > 0 Then
                Dim res As Interfaces.IMethodResult = m2mdata.DeleteRecordsByFilterArguments(filterargs, False, True)
                If res.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                    errMsg = res.ErrorMessage
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    Public Sub Clear()
        Me.CheckedListBoxCtrl.UnCheckAll()
    End Sub
    Public Overrides Sub Close()
        MyBase.Close()
        ' Drops the link data object reference after the base close runs.
        _DataObject = Nothing
    End Sub
    Public Sub UnCheckAll()
        Me.CheckedListBoxCtrl.UnCheckAll()
    End Sub
    Public Sub CheckAll()
        Me.CheckedListBoxCtrl.CheckAll()
    End Sub

    ''' <summary>
    ''' Linear scan that stops at the first item whose Value Equals the argument. Equals is
    ''' type-sensitive, so a boxed Long 3 does not match an Integer 3. An item with a Nothing value
    ''' would raise a NullReferenceException.
    ''' </summary>
    Public Sub SetItemChecked(ByVal value As Object, ByVal checked As Boolean)
        With Me.CheckedListBoxCtrl
            For Each itm As DevExpress.XtraEditors.Controls.CheckedListBoxItem In .Items
                If itm.Value.Equals(value) Then
                    itm.CheckState = If(checked, CheckState.Checked, CheckState.Unchecked)
                    Exit For
                End If
            Next
        End With
    End Sub

    Public Function GetCheckedValues() As Object()
        Dim vals As New List(Of Object)
        With Me.CheckedListBoxCtrl
            ' CheckedItems yields only the items in the Checked state.
            For Each itm As DevExpress.XtraEditors.Controls.CheckedListBoxItem In .CheckedItems
                vals.Add(itm.Value)
            Next
        End With
        Return vals.ToArray
    End Function

    Public Function GetUnCheckedValues() As Object()
        Dim vals As New List(Of Object)
        With Me.CheckedListBoxCtrl
            For Each itm As DevExpress.XtraEditors.Controls.CheckedListBoxItem In .Items
                ' Indeterminate items count as unchecked, so this result and GetCheckedValues
                ' together cover every item exactly once.
                If itm.CheckState <> CheckState.Checked Then
                    vals.Add(itm.Value)
                End If
            Next
        End With
        Return vals.ToArray
    End Function

    Private Sub CheckedListBoxCtrl_ItemCheck(sender As Object, e As DevExpress.XtraEditors.Controls.ItemCheckEventArgs) Handles CheckedListBoxCtrl.ItemCheck
        ' Changes made during initialization neither set the dirty flag nor reach subscribers.
        If Me.IsInitializing Then Exit Sub
        Me._IsDirty = True
        RaiseEvent ItemCheck(sender, e)
    End Sub

    Private Sub CheckedListBoxCtrl_SelectedValueChanged(sender As Object, e As EventArgs) Handles CheckedListBoxCtrl.SelectedValueChanged
        If Me.IsInitializing Then Exit Sub
        Me._IsDirty = True
        RaiseEvent SelectedValueChanged(sender, e)
    End Sub
    Private Sub SimpleButtonCheckAll_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButtonCheckAll.Click
        Try
            Me.CheckAll()
        Catch ex As Exception
            ' Reports the error through ShowErr instead of letting it leave the click handler.
            ShowErr(ex)
        End Try

    End Sub

    Private Sub SimpleButtonCheckNone_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButtonCheckNone.Click
        Try
            Me.UnCheckAll()
        Catch ex As Exception
            ShowErr(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Disabling the control hides both buttons and disables the list, so its checks cannot be
    ''' changed.
    ''' </summary>
    Public Overridable Sub BaseCheckedListControl_EnabledChanged(sender As System.Object, e As System.EventArgs) Handles Me.EnabledChanged
        Me.SimpleButtonCheckAll.Visible = Me.Enabled
        Me.SimpleButtonCheckNone.Visible = Me.Enabled
        Me.CheckedListBoxCtrl.Enabled = Me.Enabled
    End Sub


End Class
End Namespace
