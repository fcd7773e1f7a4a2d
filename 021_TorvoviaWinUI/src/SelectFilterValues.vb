' Shows a dialog where the user picks report filter values, either as a From/To range or as
' individual rows ticked in a list control created at run time. The constructor builds and fills
' that list before it restores the default values, because the SelectedIDs setter walks the grid
' rows that already exist. OK packs the chosen mode and its values into a ReportFilterControlValue
' and publishes it through the ObjectEvents service under the caller's event ID, then closes. The
' caller's filter arguments are added to each grid refresh through the FetchGridArguments handler.
Option Strict On
Option Explicit On
Option Infer Off

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraBars
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views


Partial Public Class SelectFilterValues
    Inherits BaseForms.BaseForm

    Private BusinessObject As BaseBusinessClass

    Public WithEvents ListControl As BaseListControl
    Private Property ObjectEventID As Long
    Private Property PassedFilterArguments As IFilterArguments
    ''' <summary>
    ''' Reads the "ID" column of each selected grid row and returns the values in the order
    ''' GetSelectedRows gives them.
    ''' </summary>
    Private Property SelectedIDs As List(Of Object)
        Get
            Dim IDList As New List(Of Object)
            For Each IDRowNumber As Integer In ListControl.GridView.GetSelectedRows
                Dim row As DataRow = ListControl.GridView.GetDataRow(IDRowNumber)
                IDList.Add(row.Item("ID"))
            Next
            Return IDList
        End Get
        Set(value As List(Of Object))
            '1.  Clear grid selection
            ListControl.GridView.ClearSelection()

            '2.  Go thru the grid, setting 
            For IDRowNumber As Integer = 0 To ListControl.GridView.RowCount - 1
                Dim row As DataRow = ListControl.GridView.GetDataRow(IDRowNumber)
                Dim ID As Object = row.Item("ID")
                ' IndexOf compares with Equals, so an ID only matches when its boxed type also
                ' matches; a stored Integer 5 does not match a row holding Long 5, and that row
                ' stays unselected.
                If value.IndexOf(ID) >= 0 Then
                    ListControl.GridView.SelectRow(IDRowNumber)
                End If

            Next
        End Set
    End Property


    Public Sub New(ByVal busObj As BaseBusinessClass, ByVal listType As System.Type, ByVal filterArgs As FilterArguments, _
                   ByVal defaultValues As rsReportCriteriaFilterControl.ReportFilterControlValue, _
                   ByVal objEventID As Long, ByVal rangeDisplayMember As String, ByVal rangeValueMember As String, ByVal rangeDataSource As DataTable, _
                   ByVal fieldDescription As String, ByVal reportName As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        BusinessObject = busObj
        ' mSysArgs must be set here because AddListToForm passes it to the new list control's
        ' Init.
        mSysArgs = busObj.SysArgs

        Dim values As rsReportCriteriaFilterControl.ReportFilterControlValue

        'Fill the list and do initial setup
        AddListToForm(listType, filterArgs)

        ObjectEventID = objEventID

        ' For example, fieldDescription "Customer" and reportName "Sales" give the title "Select
        ' Customers for the Sales".
        Me.Text = "Select " & fieldDescription & "s for the " & reportName
        ' The second radio item is taken to be the individual-selection option; only its caption
        ' is changed here.
        Me.RadioButtons.Properties.Items(1).Description = "Select individual " & fieldDescription & "s"

        With RangeControl
            .ValueMember = rangeValueMember
            .DisplayMember = rangeDisplayMember
            .DataSource(True) = rangeDataSource
        End With

        'Copy across the initial values
        values = defaultValues
        ' Range bounds and selected IDs are both restored whatever the filter type is, so
        ' switching mode later shows the earlier values.
        Me.FilterType = values.FilterType
        RangeControl.RangeFrom = values.RangeFrom
        RangeControl.RangeTo = values.RangeTo
        SelectedIDs = values.SelectedIDs

    End Sub

    Private Property FilterType As rsReportCriteriaFilterControl.FilterTypeIndex
        Get
            ' The filter type is stored as the Value of each radio item, not as its index, so the
            ' order of the items does not matter here.
            Return CType(RadioButtons.Properties.Items(RadioButtons.SelectedIndex).Value, rsReportCriteriaFilterControl.FilterTypeIndex)
        End Get
        Set(value As rsReportCriteriaFilterControl.FilterTypeIndex)
            ' The first item whose Value matches is selected; if none matches, the current
            ' selection is left as it is.
            For i As Integer = 0 To RadioButtons.Properties.Items.Count - 1
                If CType(RadioButtons.Properties.Items(i).Value, rsReportCriteriaFilterControl.FilterTypeIndex) = value Then
                    RadioButtons.SelectedIndex = i
                    Exit For
                End If
            Next
        End Set
    End Property

    Private Sub AddListToForm(ByVal listType As System.Type, _
                              ByVal filterArgs As FilterArguments)

        Dim newListControl As BaseListControl

        'Create dynamically the list type obtained from the form argument list
        newListControl = CType(Activator.CreateInstance(listType), BaseListControl)
        ListGroup.Controls.Add(newListControl)
        Me.ListControl = newListControl

        'Cause the list control to be fully initialized

        With Me.ListControl
            .Init(mSysArgs)
            .Mode = Application.ListFormMode.SelectMode

            'Load any initial filter arguments
            PassedFilterArguments = filterArgs
            .RefreshData()

            .AllowMultiSelect = True

            'Make the control visible
            .Visible = True
            .ShowGridButtons = False
            .ShowGroupByBox = False
            .Dock = DockStyle.Fill

            .CollapseFilterArea()
        End With

    End Sub

    Private Sub RadioButtons_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtons.SelectedIndexChanged
        ModeChanged(FilterType)
    End Sub

    Private Sub ModeChanged(ByVal filterTypeIndex As rsReportCriteriaFilterControl.FilterTypeIndex)
        'Change the state of the controls depending on whether
        'the user has selected a range or selected individual values

        Dim isSelectRange As Boolean = (filterTypeIndex = rsReportCriteriaFilterControl.FilterTypeIndex.Range)
        ' Only one input area is active at a time: Range enables the range editor, and any other
        ' filter type enables the list.
        RangeControl.Enabled = isSelectRange
        ListGroup.Enabled = Not isSelectRange

    End Sub

    Private Sub BtnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelectAll.Click
        SelectAll()
    End Sub

    Private Sub BtnUnselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUnselectAll.Click
        UnSelectAll()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        OK()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Cancel()
    End Sub

    Private Sub SelectAll()
        ListControl.GridView.SelectAll()

    End Sub

    Private Sub UnSelectAll()
        ListControl.GridView.ClearSelection()
    End Sub

    Private Sub OK()
        Dim item As New rsReportCriteriaFilterControl.ReportFilterControlValue

        With item
            .FilterType = FilterType
            ' Only the fields for the chosen mode are filled in; the other fields keep the
            ' defaults of a new ReportFilterControlValue.
            If .FilterType = rsReportCriteriaFilterControl.FilterTypeIndex.Range Then
                .RangeFrom = RangeControl.RangeFrom
                .RangeTo = RangeControl.RangeTo
            Else
                .SelectedIDs = SelectedIDs
            End If

        End With

        ' The result is broadcast before the form closes, so listeners receive it while the dialog
        ' still exists.
        BroadCast(item)
        Me.Close()
    End Sub
    Private Sub Cancel()
        Me.Close()
    End Sub

    Private Sub BroadCast(ByVal result As rsReportCriteriaFilterControl.ReportFilterControlValue)
        ' The numeric event ID is sent as a string key, which lets the caller that supplied
        ' objEventID pick out this result.
        BusinessObject.SysArgs.ObjectEvents.ObjectChanged(ObjectEventID.ToString, IObjectEvents.zalbeRexAction.ObjectChanged, result)
    End Sub

    Private Sub ListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles ListControl.FetchGridArguments
        If PassedFilterArguments IsNot Nothing Then
            ' Appends the passed parameters to any the grid already collected rather than
            ' replacing them.
            gridRefreshArgs.FilterArgs.FilterParameters.AddRange(PassedFilterArguments.FilterParameters)
        End If
    End Sub

    ''' <summary>
    ''' A double-click commits at once, as OK does, with the current mode and the current selection.
    ''' </summary>
    Private Sub ListControl_RecordDoubleClicked(sender As Object, ByVal rowHandle As Integer, keyValue As Object) Handles ListControl.RecordDoubleClicked
        OK()
    End Sub
End Class
