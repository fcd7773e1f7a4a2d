' Wraps a DevExpress checked list box in a captioned group box with check-all and check-none
' buttons, exposing a reduced set of list operations to inheriting controls. Callers must call
' Init, which validates its argument and hands it to InitCommon; every inheriting class has to
' override InitCommon, because the base version throws. Check and selection events from the inner
' list are forwarded and set IsDirty, except between BeginInit and EndInit. Assigning mSysArgs
' also rebinds objObjectEvents, so inheriting classes can handle those object events through the
' WithEvents field.
Option Strict On

Imports DevExpress.XtraEditors.Controls
Imports Torvovia.Interfaces

<System.ComponentModel.ToolboxItem(False)> _
Public Class BaseCheckedListControl
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements System.ComponentModel.ISupportInitialize

    Public Sub New()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Guards against a null argument before the override runs, so InitCommon implementations can
    ''' assume sysArgs is set.
    ''' </summary>
    Public Overridable Sub Init(ByVal sysArgs As ISystemArguments)
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs")
        End If

        InitCommon(sysArgs)

    End Sub

    ''' <summary>
    ''' Inheriting classes must override this. The base version only throws, so Init fails unless it
    ''' is overridden.
    ''' </summary>
    Protected Overridable Sub InitCommon(ByVal sysArgs As ISystemArguments)
        Throw New NotImplementedException("InitCommon must be Overridden in your Inherited Class.")
    End Sub

#Region "XtraCheckedListBoxControl Replacement Methods & Properties"

#Region "Properties"

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Items() As CheckedListBoxItemCollection
        Get
            Return Me.CheckedListBoxCtrl.Items
        End Get
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ItemValues() As Object()
        Get
            ' Copies every item's value in list order, checked or not, into a new array, so
            ' changing the array leaves the list untouched.
            Dim lst As New List(Of Object)
            With Me.CheckedListBoxCtrl
                For Each itm As CheckedListBoxItem In .Items
                    lst.Add(itm.Value)
                Next
            End With
            Return lst.ToArray
        End Get
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property Caption() As String
        Get
            Return GroupBoxMain.Text
        End Get
        Set(ByVal value As String)
            GroupBoxMain.Text = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)> _
    Public Property MultiColumn() As Boolean
        Get
            Return Me.CheckedListBoxCtrl.MultiColumn
        End Get
        Set(ByVal value As Boolean)
            Me.CheckedListBoxCtrl.MultiColumn = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property IsDirty() As Boolean
        Get
            Return Me._IsDirty
        End Get
        Set(ByVal value As Boolean)
            Me._IsDirty = value
        End Set
    End Property
    ''' <summary>
    ''' Set by the forwarded check and selection handlers and cleared only when a caller assigns
    ''' IsDirty.
    ''' </summary>
    Private _IsDirty As Boolean

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Protected Property DataObject() As IDataObject
        Get
            Return Me._DataObject
        End Get
        Set(ByVal value As IDataObject)
            Me._DataObject = value
        End Set
    End Property
    Private _DataObject As IDataObject

    ''' <summary>
    ''' Starts as True, but the bottom panel's visibility changes only through the setter. Until the
    ''' setter runs, the panel keeps its designer state.
    ''' </summary>
    Private _HideButtons As Boolean = True

    Public Property HideButtons() As Boolean
        Get
            Return Me._HideButtons
        End Get
        Set(ByVal value As Boolean)
            _HideButtons = value
            Me.PanelControlChkLstBottom.Visible = Not value
        End Set
    End Property

#End Region

#Region "Methods"

    Public Sub Clear()
        CheckedListBoxCtrl.UnCheckAll()
    End Sub

    Public Overridable Sub Close()
        ' Clears the events reference directly, then again through the mSysArgs setter when it
        ' receives Nothing.
        objObjectEvents = Nothing
        mSysArgs = Nothing
    End Sub

    Public Sub UnCheckAll()
        CheckedListBoxCtrl.UnCheckAll()
    End Sub

    Public Sub CheckAll()
        CheckedListBoxCtrl.CheckAll()
    End Sub

    ''' <summary>
    ''' Only the first item whose value Equals the argument is changed, and an unmatched value does
    ''' nothing. Equals compares boxed types too: an Integer 5 does not match an item holding a Long
    ''' 5.
    ''' </summary>
    Public Sub SetItemChecked(ByVal value As Object, ByVal [checked] As Boolean)
        With Me.CheckedListBoxCtrl
            For Each itm As CheckedListBoxItem In .Items
                If itm.Value.Equals(value) Then
                    itm.CheckState = If([checked], Windows.Forms.CheckState.Checked, Windows.Forms.CheckState.Unchecked)
                    Exit For
                End If
            Next
        End With
    End Sub

#End Region

#Region "Overridable Methods"

    Public Sub BindData(ByVal datTable As DataTable, ByVal valueMember As String, ByVal displayMember As String)
        With Me.CheckedListBoxCtrl
            ' BeginUpdate and EndUpdate bracket the clear-and-reload, so the list redraws once
            ' rather than once per item.
            .BeginUpdate()
            .Items.Clear()
            ' Each row becomes one unchecked item: the valueMember cell is the value and the
            ' displayMember cell, converted with CStr, is the text. Any earlier checks are lost
            ' because the items are replaced.
            Dim itms = From datrow As DataRow In datTable _
                Select New CheckedListBoxItem( _
                    datrow(valueMember), _
                    CStr(datrow(displayMember)), _
                    Windows.Forms.CheckState.Unchecked)
            .Items.AddRange(itms.ToArray)
            .EndUpdate()
        End With
    End Sub

    Public Function GetCheckedValues() As Object()
        Dim lst As New List(Of Object)
        With Me.CheckedListBoxCtrl
            For Each itm As CheckedListBoxItem In .CheckedItems
                lst.Add(itm.Value)
            Next
        End With
        Return lst.ToArray
    End Function

    Public Function GetUnCheckedValues() As Object()
        Dim lst As New List(Of Object)
        With Me.CheckedListBoxCtrl
            For Each itm As CheckedListBoxItem In .Items
                ' Any state other than Checked counts here, so Indeterminate items are included.
                ' For states Checked, Indeterminate and Unchecked, the values of the second and
                ' third items are returned.
                If itm.CheckState <> Windows.Forms.CheckState.Checked Then
                    lst.Add(itm.Value)
                End If
            Next
        End With
        Return lst.ToArray
    End Function

#End Region

#End Region

#Region "Control Events"

    Public Event ItemCheck(sender As Object, e As ItemCheckEventArgs)
    Public Event SelectedValueChanged(sender As Object, e As EventArgs)

#End Region

#Region "ISysArgs"

    Private __SysArgs As ISystemArguments

    Protected Property mSysArgs() As ISystemArguments
        Get
            Return Me.__SysArgs
        End Get
        Set(ByVal value As ISystemArguments)
            ' The setter keeps objObjectEvents in step with the arguments: Nothing clears it, and
            ' any other value takes its ObjectEvents.
            Me.__SysArgs = value
            If value Is Nothing Then
                objObjectEvents = Nothing
            Else
                objObjectEvents = value.ObjectEvents
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared WithEvents, so reassigning it through mSysArgs moves the Handles subscriptions of
    ''' inheriting classes to the new object.
    ''' </summary>
    Protected Friend WithEvents objObjectEvents As IObjectEvents

#End Region

#Region "IsInitializing"

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property IsInitializing() As Boolean
        Get
            Return Me._Initializing
        End Get
    End Property
    Private _Initializing As Boolean = False

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        Me._Initializing = True
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        Me._Initializing = False
    End Sub

#End Region

#Region "Control Events"

    Private Sub CheckedListBoxCtrl_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles CheckedListBoxCtrl.ItemCheck
        ' While initializing, neither IsDirty nor the outer event changes, so setup through
        ' BeginInit/EndInit leaves the control clean.
        If Me.IsInitializing Then Exit Sub
        Me._IsDirty = True
        RaiseEvent ItemCheck(sender, e)
    End Sub

    Private Sub CheckedListBoxCtrl_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckedListBoxCtrl.SelectedValueChanged
        If Me.IsInitializing Then Exit Sub
        Me._IsDirty = True
        RaiseEvent SelectedValueChanged(sender, e)
    End Sub

    Private Sub SimpleButtonCheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButtonCheckAll.Click
        Try
            Me.CheckAll()
        Catch ex As Exception
            ' Reporting the error needs mSysArgs to be assigned. Base Init leaves that to the
            ' InitCommon override.
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub SimpleButtonCheckNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButtonCheckNone.Click
        Try
            Me.UnCheckAll()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

End Class
