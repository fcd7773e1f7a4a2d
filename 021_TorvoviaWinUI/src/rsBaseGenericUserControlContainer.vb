' A DevExpress user control that builds filter editors from a generic object's UI metadata and
' reports edits. It converts between the editors' values and a filter-argument object serialised
' as XML. Init must run before LoadFilterControls, because it creates the graphics helper used for
' layout and stores the system arguments used for error reporting. LoadFilterControls clears
' earlier editors, lays out new ones in up to two columns and sizes the control. GetCriteriaXML
' reads the editors into the filter object, and LoadCriteriaFromXML pushes saved criteria back
' into them.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors

<System.ComponentModel.ToolboxItem(False)> _
Public Class rsBaseGenericUserControlContainer
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IWelteLixControlsContainer

    ''' <summary>
    ''' Raised on every value change of an editor added through the rsBaseEdit or BaseEdit overload
    ''' of GenericControlAddToControls.
    ''' </summary>
    Public Event DirtyChanged()

    Protected mSysArgs As Torvovia.Interfaces.ISystemArguments

    Friend WithEvents objObjectEvents As Torvovia.Interfaces.IObjectEvents

    Friend GenericGraphicsHelper As GenericGraphicsHelper

    Private _WelteLixObject As Torvovia.Interfaces.IWelteLix
    Public Property WelteLixObject() As Torvovia.Interfaces.IWelteLix Implements IWelteLixControlsContainer.WelteLixObject
        Get
            Return _WelteLixObject
        End Get
        Set(ByVal Value As Torvovia.Interfaces.IWelteLix)
            ' The previous object is only released, not disposed or unhooked, so the setter is a
            ' plain replacement.
            If Not _WelteLixObject Is Nothing Then
                _WelteLixObject = Nothing
            End If
            _WelteLixObject = Value
        End Set
    End Property

    Private _GenericUIDataList As New Collection
    Public ReadOnly Property GenericUIDataList() As Collection
        Get
            Return _GenericUIDataList
        End Get
    End Property

    Private _CaptionControls As New Collection
    Public ReadOnly Property CaptionControls() As Collection Implements IWelteLixControlsContainer.CaptionControls
        Get
            Return _CaptionControls
        End Get
    End Property

    Private _FirstFocusControl As Control
    Public Property FirstFocusControl() As Control Implements IWelteLixControlsContainer.FirstFocusControl
        Get
            Return _FirstFocusControl
        End Get
        Set(ByVal value As Control)
            _FirstFocusControl = value
        End Set
    End Property

    ''' <summary>
    ''' This overload attaches no EditValueChanged handler, so controls added through it never raise
    ''' DirtyChanged.
    ''' </summary>
    Public Sub GenericControlAddToControls(ByVal ctrl As Control) Implements IWelteLixControlsContainer.GenericControlAddToControls

        Controls.Add(ctrl)

    End Sub

    ''' <summary>
    ''' Hooks the edit handler. RemoveHandlers unhooks it again, but only for controls held in
    ''' GenericControls.
    ''' </summary>
    Public Sub GenericControlAddToControls(ByVal ctrl As rsBaseEdit) Implements IWelteLixControlsContainer.GenericControlAddToControls

        Controls.Add(ctrl)
        AddHandler ctrl.EditValueChanged, AddressOf GenericControl_EditValueChanged

    End Sub

    Public Sub GenericControlAddToControls(ByVal ctrl As BaseEdit) Implements IWelteLixControlsContainer.GenericControlAddToControls

        Controls.Add(ctrl)
        AddHandler ctrl.EditValueChanged, AddressOf GenericControl_EditValueChanged

    End Sub

    ''' <summary>
    ''' Handlers are removed first, because RemoveHandlers walks GenericControls and that collection
    ''' is replaced right after. Both collections are swapped for new empty ones once their controls
    ''' are disposed.
    ''' </summary>
    Private Sub RemoveGenericControls()
        RemoveHandlers()
        ControlsReset(GenericControls)
        _GenericControls = New Collection
        ControlsReset(CaptionControls)
        _CaptionControls = New Collection
    End Sub

    Private Sub ControlsReset(ByVal ctrls As Collection)
        ' VB Collection indexes start at 1. Every item must be a Control or DirectCast throws.
        ' Each control is removed from the form and disposed.
        For inext As Integer = ctrls.Count To 1 Step -1
            Dim ctrl As Control = DirectCast(ctrls.Item(inext), Control)
            Controls.Remove(ctrl)
            ctrl.Dispose()
        Next
    End Sub

    Private Sub RemoveHandlers()
        ' Controls of any other type were given no handler, so they are skipped.
        For Each c As Control In GenericControls
            If TypeOf c Is BaseEdit Then
                RemoveHandler DirectCast(c, BaseEdit).EditValueChanged, AddressOf GenericControl_EditValueChanged
            ElseIf TypeOf c Is rsBaseEdit Then
                RemoveHandler DirectCast(c, rsBaseEdit).EditValueChanged, AddressOf GenericControl_EditValueChanged
            End If
        Next
    End Sub

    Private _GenericControls As New Collection
    Public ReadOnly Property GenericControls() As Collection Implements IWelteLixControlsContainer.GenericControls
        Get
            Return _GenericControls
        End Get
    End Property

    ''' <summary>
    ''' Exceptions thrown by DirtyChanged subscribers are reported through mSysArgs instead of
    ''' escaping into the editor's event. This relies on Init having set mSysArgs.
    ''' </summary>
    Private Sub GenericControl_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            RaiseEvent DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Sub Init(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)

        ' The helper is created once; repeated Init calls reuse it until Dispose releases it.
        If GenericGraphicsHelper Is Nothing Then GenericGraphicsHelper = New GenericGraphicsHelper
        InitCommon(sysArgs)

    End Sub

    Protected Sub InitCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)

        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents

    End Sub

    Public Sub ControlsClear()
        RemoveGenericControls()
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The helper is disposed only on the managed path. It is then set to Nothing so a second
        ' Dispose skips it.
        If disposing AndAlso GenericGraphicsHelper IsNot Nothing Then
            GenericGraphicsHelper.Dispose()
            GenericGraphicsHelper = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    Public Sub LoadFilterControls(ByVal genericObject As Torvovia.Interfaces.IWelteLix)

        ' A Nothing object leaves the current editors and the bound object unchanged.
        If genericObject Is Nothing Then
            Exit Sub
        End If

        WelteLixObject = genericObject

        ControlsClear()

        Dim args As New GenericControlArguments

        ' Sets up two columns: the first at x 16, the second at 633 \ 2 = 316, using integer
        ' division. Rows start at y 25, with no extra space reserved below.
        With args
            .GenericControlsAreFilters = True
            .HeightAllowanceForBottomControls = 0
            .maxFormWidth = 633
            .Y1 = 25

            .addEditControlsHorizontally = True

            .AddControlColumn(16)
            If .addEditControlsHorizontally Then
                .AddControlColumn((.maxFormWidth \ 2))
            End If
        End With

        'load the generic ui data
        _GenericUIDataList = genericObject.GetUIControlData(16, True)

        ' One label width is computed over all captions, so the editors in a column line up after
        ' the widest caption.
        args.maxLabelWidth = GenericGraphicsHelper.CalculateMaxCaptionWidth(GenericUIDataList, GenericGraphicsHelper.GenericControlTypeIndex.Filtering)

        For Each gfUIData As Torvovia.Interfaces.IGenericUIData In GenericUIDataList
            ' The Boolean result is ignored, so an item the helper cannot add is simply skipped.
            AddFilterControl(args, gfUIData)
        Next

        With args
            ' Closes the last row and adds the bottom allowance, which is 0 here, to the running Y
            ' position.
            .ControlColumnReset()
            .Y1 += .HeightAllowanceForBottomControls
        End With

        ' The width may have grown past 633 in AddFilterControl. The height is whatever
        ' maxFormHeight holds once layout ends.
        Width = args.maxFormWidth
        Height = args.maxFormHeight

    End Sub
    ''' <summary>
    ''' Computes the right edge of the editor and its caption to decide two things. Example: in the
    ''' first column with CaptionControlX1 16 and a full width of 700, the edge is 716. That exceeds
    ''' 633, so the form widens to 716. The edge also passes a LastColumnX1 of 316, so the next
    ''' editor starts a new row. A full width of 250 gives 266 instead, so the next editor goes into
    ''' the second column.
    ''' </summary>
    Private Function AddFilterControl(ByRef args As GenericControlArguments, ByVal genericUIDataItem As Torvovia.Interfaces.IGenericUIData) As Boolean

        If Not GenericGraphicsHelper.GenericControlAdd(Me, args, genericUIDataItem) Then
            Return False
        End If

        'set form width
        With genericUIDataItem
            Dim fullControlX2 As Integer = args.CaptionControlX1 + .FullWidthRequiredInPixels(args.maxLabelWidth)
            If args.ControlColumnIndex = 0 AndAlso fullControlX2 > args.maxFormWidth Then
                args.maxFormWidth = fullControlX2
            End If
            ' Records the tallest editor height seen so far in args.
            If args.MaxEditControlHeightInPixels < .EditControlHeightInPixels Then
                args.MaxEditControlHeightInPixels = .EditControlHeightInPixels
            End If

            If fullControlX2 > args.LastColumnX1 Then
                args.ControlColumnReset()
            Else
                args.ControlColumnIncrement()
            End If
        End With

        Return True

    End Function

    ''' <summary>
    ''' Returns an empty string when the Tag is not an IGenericUIData or when reading its display
    ''' name throws.
    ''' </summary>
    Private Function GetControlsDisplayName(ByVal myControl As Control) As String

        With myControl
            Try
                If TypeOf .Tag Is Torvovia.Interfaces.IGenericUIData Then
                    Return DirectCast(.Tag, Torvovia.Interfaces.IGenericUIData).DisplayNameAttrib.DisplayName
                End If
            Catch
            End Try
        End With
        Return String.Empty

    End Function

    ''' <summary>
    ''' WelteLixObject must be a FilterArguments, and every control's Tag must be an
    ''' IGenericUIData whose PropertyName keys GenericUIDataList. Returns an empty string when no
    ''' object is loaded.
    ''' </summary>
    Public Function GetCriteriaXML() As String

        If WelteLixObject Is Nothing Then
            Return String.Empty
        End If

        With DirectCast(WelteLixObject, Torvovia.Core.FilterArguments)

            ' Both parameter sets are cleared so values from an earlier call do not carry into the
            ' new XML.
            .ClearFilterParameters()
            .ClearDynamicFilterParameters()

            Dim multiSelectPluralFieldName As String
            Dim propName As String

            For Each ctlr As Control In GenericControls
                propName = DirectCast(ctlr.Tag, Torvovia.Interfaces.IGenericUIData).PropertyName

                'set a value for comparison not to save the ctrl's value to target the db, 
                'this allows us to exlude the default value from the filter
                Dim ignoreValue As Object = DirectCast(_GenericUIDataList(propName), Torvovia.Interfaces.IGenericUIData).RadListFilterAttrib.IgnoreValue

                'what are we saving
                If TypeOf ctlr Is BaseEdit Then
                    ' An editor whose EditValue is Nothing counts as empty and adds no filter.
                    Dim ctrl As BaseEdit = DirectCast(ctlr, BaseEdit)
                    ' A BaseEdit whose field has no ignore value is added to the filter, the same as
                    ' an rsBaseEdit in that case.
                    If Not ctrl.EditValue Is Nothing Then
                        'if not blank then add the filter 
                        If ignoreValue Is Nothing OrElse Not ignoreValue.Equals(ctrl.EditValue) Then
                            'set the filter value
                            .SetProperty(propName, ctrl.EditValue, New Object() {"="})
                            ctrl = Nothing
                        End If
                    End If
                ElseIf TypeOf ctlr Is rsMultiSelectLookupControl Then
                    Dim ctrl As rsMultiSelectLookupControl = DirectCast(ctlr, rsMultiSelectLookupControl)
                    'if not blank then add the filter 
                    If Not ctrl.SelectedIDs Is Nothing AndAlso ctrl.SelectedIDs.Count > 0 Then
                        ' Multi-select values go to the plural property, for example "Region"
                        ' becomes "Regions". The filter object must expose that property.
                        multiSelectPluralFieldName = propName & "s"
                        'set the filter value
                        Dim isSet = .SetProperty(multiSelectPluralFieldName, ctrl.EditValue, ctrl.SelectedIDs)
                        If Not isSet Then
                            ' The exception leaves GetCriteriaXML, so no XML is returned for a
                            ' partly built filter.
                            Throw New ApplicationException("Unable to set value for " & .GetType.Name & "." & multiSelectPluralFieldName)
                        End If
                        ' Keeps the caption and the selected codes so the filter can be described
                        ' in readable form.
                        .SetFilterDescription(propName, GetControlsDisplayName(ctlr), ctrl.GetSelectedCodesText)
                        ctrl = Nothing
                    End If
                ElseIf TypeOf ctlr Is rsBaseEdit Then
                    Dim ctrl As rsBaseEdit = DirectCast(ctlr, rsBaseEdit)
                    If Not ctrl.EditValue Is Nothing AndAlso (ignoreValue Is Nothing OrElse Not ignoreValue.Equals(ctrl.EditValue)) Then
                        'handle the date range editor
                        If TypeOf ctrl.EditValue Is Torvovia.Core.DateRangeArguments Then
                            ' With no dynamic id, a static range is stored only if its start is
                            ' not the empty date. For propName "Created" it writes
                            ' CreatedDynamicParameterTypeID (empty), FromCreated and ToCreated.
                            ' With a dynamic id, only the id is stored and the dates stay cleared.
                            Dim drCtrl As Torvovia.Core.DateRangeArguments = DirectCast(ctrl.EditValue, Torvovia.Core.DateRangeArguments)

                            'set the static range
                            If drCtrl.DynamicParameterTypeID = String.Empty Then
                                If drCtrl.FromDateTime <> Torvovia.Interfaces.Constants.EmptyDateValue Then

                                    'save the dynamic range id
                                    .SetPropertyValue(propName & "DynamicParameterTypeID", drCtrl.DynamicParameterTypeID)

                                    'set the filter values
                                    .SetPropertyValue("From" & propName, drCtrl.FromDateTime)
                                    .SetPropertyValue("To" & propName, drCtrl.ToDateTime)
                                End If
                            Else
                                'save the dynamic range id
                                .SetPropertyValue(propName & "DynamicParameterTypeID", drCtrl.DynamicParameterTypeID)
                            End If
                            drCtrl = Nothing

                        Else
                            'set the filter value
                            .SetProperty(propName, ctrl.EditValue, New Object() {"="})
                        End If
                        ctrl = Nothing
                    End If
                ElseIf TypeOf ctlr Is rsYesNoAnyControl Then
                    ' The ignore value is not consulted here. Yes filters on 1, Any adds no
                    ' filter, and every other state filters on 0.
                    Select Case DirectCast(ctlr, rsYesNoAnyControl).YesNoAnyState
                        Case Torvovia.Core.Data.YesNoAnyState.Yes
                            .SetProperty(propName, 1, New Object() {"="})
                        Case Torvovia.Core.Data.YesNoAnyState.Any
                        Case Else
                            'set the filter value
                            .SetProperty(propName, 0, New Object() {"="})
                    End Select
                End If
            Next

            ' The XML reflects only the parameters set in this pass, since both sets were cleared
            ' at the start.
            Return .SaveToXML

        End With

    End Function

    Public Sub LoadCriteriaFromXML(ByVal xmlString As String)

        ' An empty string leaves the editors as they are.
        If WelteLixObject Is Nothing OrElse xmlString.Length = 0 Then
            Exit Sub
        End If
        Dim genObj As Torvovia.Core.FilterArguments = DirectCast(WelteLixObject, Torvovia.Core.FilterArguments)

        With genObj

            ' Clearing first means only the criteria in the given XML are applied.
            .ClearFilterParameters()
            .ClearDynamicFilterParameters()

            Torvovia.Core.BaseFilterArguments.LoadFromXML(genObj, xmlString)

            ' When the XML holds no parameters, the editors keep their current values.
            If genObj.FilterParameters.Count = 0 And genObj.DynamicParameters.Count = 0 Then
                Exit Sub
            End If

            Dim propName As String
            Dim rpk As Torvovia.Interfaces.RadPropertyKey

            With genObj

                For Each ctlr As Control In GenericControls

                    propName = DirectCast(ctlr.Tag, Torvovia.Interfaces.IGenericUIData).PropertyName
                    rpk = .GetRadPropertyKeyAttribute(propName)

                    ' An editor whose property has no key attribute, or no stored argument, keeps
                    ' its current value.
                    If rpk Is Nothing OrElse Not .FilterArgumentExistsForRadPropertyKeyAttribute(rpk) Then
                        Continue For
                    End If

                    'allow for other BaseEdit objects
                    'set the control value
                    If TypeOf ctlr Is BaseEdit Then
                        DirectCast(ctlr, BaseEdit).EditValue = .GetPropertyValue(propName, Nothing)

                    ElseIf TypeOf ctlr Is rsMultiSelectLookupControl Then
                        ' Reads the same plural property that GetCriteriaXML writes, defaulting to
                        ' an empty list.
                        DirectCast(ctlr, rsMultiSelectLookupControl).SelectedIDs = DirectCast(genObj.GetPropertyValue(propName & "s", New List(Of Object)), List(Of Object))

                    ElseIf TypeOf ctlr Is rsBaseEdit Then
                        ' The dynamic id is applied first. The From and To dates are loaded only
                        ' when it is empty, matching how GetCriteriaXML stores the range.
                        If TypeOf ctlr Is rsDateRangeControl Then
                            Dim dateRangeControl = DirectCast(ctlr, rsDateRangeControl)
                            Dim dynamicId As String = genObj.GetPropertyValue(propName & "DynamicParameterTypeID", Nothing)
                            dateRangeControl.DynamicRangeSelectedValue = dynamicId
                            If dynamicId = String.Empty Then
                                dateRangeControl.FromDateTime = genObj.GetPropertyValue("From" & propName, Nothing)
                                dateRangeControl.ToDateTime = genObj.GetPropertyValue("To" & propName, Nothing)
                            End If
                        Else
                            DirectCast(ctlr, rsBaseEdit).EditValue = .GetPropertyValue(propName, Nothing)
                        End If

                    ElseIf TypeOf ctlr Is LabelControl Then
                        ' A label shows the stored value as text, or an empty string when there is
                        ' none.
                        ctlr.Text = .GetPropertyValue(propName, String.Empty)

                    End If

                Next
            End With

        End With

    End Sub

End Class
