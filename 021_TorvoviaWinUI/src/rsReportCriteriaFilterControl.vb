' Lets a report user restrict one field either to chosen values or to a from/to range, and turns
' that choice into entries on a FilterArguments. Init, called directly or through LoadData when
' AutoLoadData is set, stores the business object, subscribes to its object events and binds the
' range control to the multi-select combo's data source and members, so both controls offer the
' same items. GetFilter reads whichever control FilterType shows, and SetValues pushes saved
' arguments back in. The options button opens a SelectFilterValues form tagged with a message ID,
' and its answer returns as an object-changed event carrying that ID.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class rsReportCriteriaFilterControl


#Region "Events"
    Public Enum FilterTypeIndex
        SelectValues
        Range
    End Enum
    ''' <summary>
    ''' Snapshot of both controls at once: all four properties are filled whatever the mode, so a
    ''' reader must check FilterType to know which half applies.
    ''' </summary>
    Public Class ReportFilterControlValue
        Public Property FilterType As FilterTypeIndex
        Public Property RangeFrom As Object
        Public Property RangeTo As Object
        Public Property SelectedIDs As List(Of Object)
    End Class


    ''' <summary>
    ''' Backing field for FilterType; the property setter also switches which child control is
    ''' visible.
    ''' </summary>
    Private m_FilterType As FilterTypeIndex

    Public Event BeforeFetchData(filterArgsForComboBoxes As FilterArguments)
    Public Event BeforeShowSelectionForm(filterArgsForListControl As FilterArguments)

#End Region

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub
    Private _BusinessObjectType As Type
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Editor(GetType(BOTypeEditor), GetType(System.Drawing.Design.UITypeEditor))>
    Public Property BusinessObjectType() As Type
        Get
            Return _BusinessObjectType
        End Get
        Set(ByVal Value As Type)
            _BusinessObjectType = Value
        End Set
    End Property
    Private _ListControlType As Type
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.Editor(GetType(ListControlTypeEditor), GetType(System.Drawing.Design.UITypeEditor))>
    Public Property ListControlType() As Type
        Get
            Return _ListControlType
        End Get
        Set(ByVal Value As Type)
            _ListControlType = Value
        End Set
    End Property
    ''' <summary>
    ''' Set only by Init; mSysArgs and ShowSelectValuesForm use it, so Init or LoadData must run
    ''' before either of them.
    ''' </summary>
    Private BusinessObject As BaseBusinessClass
    Private _FieldDescription As String
    <System.ComponentModel.Browsable(True)>
    Public Property FieldDescription() As String
        Get
            Return _FieldDescription
        End Get
        Set(ByVal Value As String)
            _FieldDescription = Value
        End Set
    End Property
    ''' <summary>
    ''' Built fresh on every read from the live child controls; it is the starting state handed to
    ''' the selection form.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property EditValue As ReportFilterControlValue
        Get
            Dim CV As New ReportFilterControlValue
            With CV
                .FilterType = FilterType
                .RangeFrom = RangeControl.RangeFrom
                .RangeTo = RangeControl.RangeTo
                .SelectedIDs = cmbMultiSelect.SelectedIDs
            End With
            Return CV
        End Get
    End Property
    <System.ComponentModel.Browsable(True)>
    <System.ComponentModel.DefaultValue(FilterTypeIndex.SelectValues)>
    Public Property FilterType As FilterTypeIndex
        Get
            Return m_FilterType
        End Get
        Set(value As FilterTypeIndex)
            m_FilterType = value
            ' Keeps the visible control in step with the mode; Load calls the same routine so a
            ' designer-set value also takes effect.
            FilterTypeChanged(value)
        End Set
    End Property
    Private ReadOnly Property mSysArgs As ISystemArguments
        Get
            Return BusinessObject.SysArgs
        End Get
    End Property
    Private _AutoLoadData As Boolean
    <System.ComponentModel.Browsable(True)>
    Public Property AutoLoadData() As Boolean
        Get
            Return _AutoLoadData
        End Get
        Set(ByVal Value As Boolean)
            _AutoLoadData = Value
        End Set
    End Property
    Private Property ReportName As String
    ''' <summary>
    ''' WithEvents lets the evtObjectChanged handler below receive the selection form's reply; Init
    ''' assigns it.
    ''' </summary>
    Protected Friend WithEvents objObjectEvents As IObjectEvents

    Public Sub Init(businessObj As BaseBusinessClass)
        BusinessObject = businessObj
        objObjectEvents = businessObj.SysArgs.ObjectEvents
        cmbMultiSelect.Init(businessObj)
        With RangeControl
            .DisplayMember = cmbMultiSelect.DisplayMember
            .ValueMember = cmbMultiSelect.ValueMember
            .DataSource = cmbMultiSelect.DataSource()
        End With
    End Sub
    ''' <summary>
    ''' In select-values mode one "=" parameter carries the whole list of selected IDs, and none is
    ''' added when nothing is selected; in range mode the range control builds the parameter. A
    ''' description "Customer" with selected-codes text T becomes "Customer=T".
    ''' </summary>
    Public Sub GetFilter(filterArgs As FilterArguments, tableName As String, fieldName As String, dataType As DbType, description As String, parameterName As String)

        If FilterType = FilterTypeIndex.SelectValues Then
            If cmbMultiSelect.SelectedIDs.Count > 0 Then
                Dim fp As New FilterParameter(tableName, fieldName, dataType, cmbMultiSelect.SelectedIDs, "=", parameterName)
                Dim t = cmbMultiSelect.GetSelectedCodesText
                fp.Description = description & "=" & t
                filterArgs.FilterParameters.Add(fp)
            End If
        Else
            RangeControl.GetFilter(filterArgs, tableName:=tableName, fieldName:=fieldName, dataType:=dataType, description:=description, parameterName:=parameterName)

        End If
        ' The mode is recorded under parameterName in both modes so that SetValues can later
        ' restore it.
        filterArgs.CriteriaOptions.Add(parameterName, CInt(FilterType))
    End Sub


    ''' <summary>
    ''' Restores only the combo selection; unlike SetValues it leaves the range values and the mode
    ''' as they are.
    ''' </summary>
    Public Sub SetValue(filterParam As FilterParameter)

        cmbMultiSelect.SelectedIDs = filterParam.FieldValue
    End Sub

    Private Sub btnOptions_Click(sender As Object, e As EventArgs) Handles btnOptions.Click
        ShowSelectValuesForm()
    End Sub
    Private Property ObjectEventID As Long
    Private Sub ShowSelectValuesForm()
        ' A new ID for each opening lets the handler below tell this form's reply apart from other
        ' object-change messages.
        ObjectEventID = objObjectEvents.RequestMessageID
        Dim filterArgsForComboBoxes As New FilterArguments()

        ' Handlers may add parameters that narrow the form's lists; if they add none, Nothing is
        ' passed instead of an empty argument set.
        RaiseEvent BeforeShowSelectionForm(filterArgsForComboBoxes)

        Dim frm As SelectFilterValues

        If filterArgsForComboBoxes.FilterParameters.Count = 0 Then
            frm = New SelectFilterValues(BusinessObject, ListControlType, Nothing, EditValue, ObjectEventID, RangeControl.DisplayMember, RangeControl.ValueMember, RangeControl.DataSource(), FieldDescription, ReportName)
        Else
            frm = New SelectFilterValues(BusinessObject, ListControlType, filterArgsForComboBoxes, EditValue, ObjectEventID, RangeControl.DisplayMember, RangeControl.ValueMember, RangeControl.DataSource(), FieldDescription, ReportName)
        End If
        frm.Show()


    End Sub
    Private Sub ReportFilterControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FilterTypeChanged(FilterType)
        ' At runtime with AutoLoadData set, a business object is built from BusinessObjectType and
        ' passed to Init along with the default report name.
        If Not DesignMode AndAlso AutoLoadData Then LoadData()
    End Sub
    Public Sub LoadData(Optional reportName As String = "Report")


        Me.ReportName = reportName
        ' BusinessObjectType must be a class with a public parameterless constructor that derives
        ' from BaseBusinessClass, or creation or the cast throws.
        Dim businessobj = CType(System.Activator.CreateInstance(BusinessObjectType), BaseBusinessClass)
        Init(businessobj)
    End Sub
    Private Sub FilterTypeChanged(filter As FilterTypeIndex)
        Dim IsRange = (filter = FilterTypeIndex.Range)
        Me.RangeControl.Visible = IsRange
        Me.cmbMultiSelect.Visible = Not IsRange
    End Sub
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        ' ObjectType carries the message ID as text; for example, ID 42 matches only a message
        ' whose ObjectType is "42".
        If ObjectType = ObjectEventID.ToString Then

            SelectFilterValuesFormReturnedValues(Values)
        End If
    End Sub
    Private Sub ChangeRanges(returnValue As ReportFilterControlValue)
        With returnValue
            ' Setting FilterType first switches the visible control; then only the active mode's
            ' values are copied, and the other control keeps its old values.
            FilterType = .FilterType
            If FilterType = FilterTypeIndex.Range Then
                RangeControl.RangeFrom = .RangeFrom
                RangeControl.RangeTo = .RangeTo
            Else
                cmbMultiSelect.SelectedIDs = .SelectedIDs
            End If
        End With
    End Sub
    Private Sub SelectFilterValuesFormReturnedValues(Values As Object)

        ' Values must be a ReportFilterControlValue, or CType throws.
        Dim ReturnedValue = CType(Values, ReportFilterControlValue)
        ChangeRanges(ReturnedValue)

    End Sub

    ''' <summary>
    ''' Empties both controls but leaves FilterType unchanged.
    ''' </summary>
    Public Sub Clear()
        cmbMultiSelect.ClearSelection()
        RangeControl.Clear()
    End Sub


    ''' <summary>
    ''' The range control reads its own entries, the first parameter whose name matches becomes the
    ''' combo selection, and the mode GetFilter saved in CriteriaOptions switches the visible
    ''' control. When nothing matches, the combo and the mode stay as they were.
    ''' </summary>
    Public Sub SetValues(args As FilterArguments, tableName As String, fieldName As String, parameterName As String)
        RangeControl.SetValues(args, tableName, fieldName, parameterName)
        Dim fps = From params In args.FilterParameters Where params.ParameterName = parameterName
        If fps.Count > 0 Then
            cmbMultiSelect.SelectedIDs = fps(0).FieldValue
        End If
        Dim opts = From opt In args.CriteriaOptions Where opt.Key = parameterName
        If opts.Count > 0 Then
            ' The stored integer converts back to the enum: 0 is SelectValues and 1 is Range.
            Me.FilterType = CInt(opts(0).Value)
        End If
    End Sub
End Class
