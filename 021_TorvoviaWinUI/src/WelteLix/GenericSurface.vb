' Builds an editing surface on a DevExpress panel from a data object's UI schema, then moves
' values between those controls and the caller, filter arguments and lookup lists. Init wraps the
' panel as container 0, appends one container per caption group, places every schema property into
' its container and raises ControlsAdded with the laid-out size. All value reads and writes go
' through GetControlValue and the private SetControlValue, which choose behaviour by control type.
' Control events feed shared handlers that refresh dependent lookups, and lookup buttons open list
' forms whose selection returns as an object-events message keyed by a requested message id. Close
' unhooks those events.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.IO
Imports System.Linq
Imports System.Reflection

Namespace WelteLix
    Public Class GenericSurface
        Public Const Margin As Integer = 12
        Public Const ValidationImage As Integer = 12

        ''' <summary>
        ''' Schema entries from GetUISchema, in schema order; that order decides placement, which
        ''' control FocusFirstEditControl picks and which entry wins when names repeat.
        ''' </summary>
        Public ControlProperties As List(Of ControlProperties)
        ''' <summary>
        ''' Group definitions; entry k-1 belongs to ContainerControls(k), because index 0 there is
        ''' taken by the main panel.
        ''' </summary>
        Private ControlGroupProperties As List(Of ControlGroupProperties)
        Private DataObject As IRGDataObject
        ''' <summary>
        ''' Decides in SetFilterArgsValue whether empty and ignore values are skipped (find and
        ''' filter groups) or written as they are (all other groups).
        ''' </summary>
        Public PropertyGroup As IRGDataObject.PropertyGroupIndex

        ''' <summary>
        ''' Stays False until Init has added every control, so change and validation events raised
        ''' while controls are being built are dropped.
        ''' </summary>
        Private Initialised As Boolean
        ''' <summary>
        ''' Declared WithEvents so ObjEvents_evtSendMessage is hooked whenever this is assigned;
        ''' setting it to Nothing unhooks it.
        ''' </summary>
        Private WithEvents ObjEvents As IObjectEvents
        Private _VisualAsm As Assembly
        ''' <summary>
        ''' Index 0 is always the main panel container; each caption group appends one more, so a
        ''' property's ControlGroupIndex is used directly as an index here.
        ''' </summary>
        Private ContainerControls As List(Of GenericContainerControl) = New List(Of GenericContainerControl)
        Private SysArgs As ISystemArguments

        Public ReadOnly Property VisualAsm As Assembly
            Get
                Return _VisualAsm
            End Get
        End Property

        ''' <summary>
        ''' Convenience overload: the assembly that defines the given object's type is used to find
        ''' lookup list types.
        ''' </summary>
        Public Sub Init(ctrl As PanelControl, datObject As IRGDataObject, propertyGroup As IRGDataObject.PropertyGroupIndex, visualAssemblyObject As Object)
            Init(ctrl, datObject, propertyGroup, Assembly.GetAssembly(visualAssemblyObject.GetType()))
        End Sub

        ''' <summary>
        ''' The main container must be in the list before AddGroupControls appends the group
        ''' containers, and the groups must exist before AddControls indexes them by
        ''' ControlGroupIndex. Initialised is set last, so no event handler does anything until the
        ''' whole surface is built.
        ''' </summary>
        Public Sub Init(ctrl As PanelControl, datObject As IRGDataObject, propertyGroup As IRGDataObject.PropertyGroupIndex, visualAsm As Assembly)
            SysArgs = datObject.SysArgs
            _VisualAsm = visualAsm
            ContainerControls.Add(New GenericContainerControl(Me, ctrl, SysArgs))

            ControlGroupProperties = datObject.GetUIGroupControlProperties()

            AddGroupControls()
            DataObject = datObject
            ObjEvents = DataObject.SysArgs.ObjectEvents
            Me.PropertyGroup = propertyGroup
            ControlProperties = datObject.GetUISchema(propertyGroup)
            AddControls()
            Initialised = True
        End Sub

        Public Event ControlsAdded(height As Integer, width As Integer)

        ''' <summary>
        ''' Only groups of type GroupCaption get a GroupControl and a container. The control is
        ''' stored on the group entry so AddControls can later place it on the main panel.
        ''' </summary>
        Private Sub AddGroupControls()
            For i = 0 To ControlGroupProperties.Count - 1
                Dim cgp = ControlGroupProperties(i)
                Select Case cgp.ControlTypeId
                    Case Global.Torvovia.Interfaces.WelteLix.ControlGroupProperties.ControlTypeIndex.GroupCaption
                        Dim grp As New GroupControl With {.Name = String.Format("Grp{0}", i), .Text = cgp.Caption}
                        cgp.Control = grp
                        ContainerControls.Add(New GenericContainerControl(Me, grp, SysArgs))
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Runs in two passes. The first pass fills the group containers. The second pass adds
        ''' ungrouped properties to the main container and places each group box on it the first
        ''' time one of its properties is met, so group boxes keep schema order relative to plain
        ''' controls. Example: with ControlGroupIndex 2, the control goes into ContainerControls(2)
        ''' and the box placed is ControlGroupProperties(1).Control.
        ''' </summary>
        Private Sub AddControls()
            For Each prop In ControlProperties
                If prop.ControlGroupIndex <> 0 Then
                    Try
                        ContainerControls(prop.ControlGroupIndex).AddControl(prop)

                    Catch ex As Exception
                        ' The original exception text, stack included, is kept inside the message
                        ' along with the control type and property name.
                        Throw New ApplicationException(String.Format("Unable to add {0} for property name = {1}. {2}", prop.ControlTypeName, prop.PropertyName, ex.ToString()))
                    End Try
                End If
            Next

            For Each prop In ControlProperties
                Dim cont = ContainerControls(prop.ControlGroupIndex)
                If prop.ControlGroupIndex = 0 Then
                    Try
                        cont.AddControl(prop)
                        Continue For
                    Catch ex As Exception
                        Throw New ApplicationException(String.Format("Unable to add {0} for property name = {1}. {2}", prop.ControlTypeName, prop.PropertyName, ex.ToString()))
                    End Try
                End If
                ' Grouped properties reach this line only to place their group box once; the
                ' control itself was added in the first pass.
                Dim gcp = ControlGroupProperties(prop.ControlGroupIndex - 1)
                If Not gcp.ControlHasBeenAdded Then
                    ContainerControls(0).AddGroupControl(gcp.Control)
                    gcp.ControlHasBeenAdded = True
                End If
            Next

            ' Each group container arranges its controls before the main container, which holds
            ' the group boxes, arranges its own children.
            Dim mc As GenericContainerControl = ContainerControls(0)
            For i = 1 To ContainerControls.Count - 1
                ContainerControls(i).LocateControls()
            Next
            mc.LocateControls()

            ' Reports the final main container size so the host can size itself to fit.
            RaiseEvent ControlsAdded(mc.ContainerControl.Height(), mc.Width)
        End Sub

        ''' <summary>
        ''' Targets the first non-hidden property in schema order. Any exception from Focus is
        ''' swallowed and the method still returns, so later controls are never tried.
        ''' </summary>
        Public Sub FocusFirstEditControl()
            For Each prop In ControlProperties
                If Not prop.Hidden Then
                    Try
                        prop.Control.Focus()
                    Catch
                    End Try
                    Return
                End If
            Next
        End Sub

        ''' <summary>
        ''' Called separately from Init. It makes flagged controls stretch with the container's
        ''' right edge and leaves all other anchors as they are.
        ''' </summary>
        Public Sub DoAnchorRights()
            For Each prop As ControlProperties In ControlProperties
                If prop.AnchorRight Then
                    prop.Control.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                End If
            Next
        End Sub

        ''' <summary>
        ''' The match ignores case, because both sides are lowercased, and the first match wins.
        ''' When nothing matches it throws, and the message shows the lowercased name.
        ''' </summary>
        Public Function GetControlValueByPropertyName(propertyName As String) As Object
            propertyName = propertyName.ToLower()
            For Each ctrl As ControlProperties In ControlProperties
                If ctrl.PropertyName.ToLower() = propertyName Then
                    Return GetControlValue(ctrl.Control)
                End If
            Next
            Throw New ArgumentException(String.Format("Unable to get control value for property name = {0}", propertyName))
        End Function

        ''' <summary>
        ''' The match is case-sensitive. Nothing is returned when there is no match, but
        ''' SingleOrDefault throws if two entries share the name.
        ''' </summary>
        Public Function GetControlByPropertyName(ByVal propertyName As String) As Windows.Forms.Control
            Dim prop As ControlProperties = ControlProperties.SingleOrDefault(Function(c) c.PropertyName = propertyName)
            If prop Is Nothing Then Return Nothing
            Return prop.Control
        End Function

        Public Function GetControlProperty(propertyName As String) As ControlProperties
            Return ControlProperties.SingleOrDefault(Function(c) c.PropertyName = propertyName)
        End Function

        ''' <summary>
        ''' The match is case-sensitive and every entry with the name is set, not only the first.
        ''' Names with no entry are ignored without error, which LoadControlValues relies on.
        ''' Read-only is never applied here.
        ''' </summary>
        Public Sub SetControlValue(propertyName As String, value As Object)
            For Each ctrl As ControlProperties In ControlProperties
                If ctrl.PropertyName = propertyName Then
                    If ctrl.Control Is Nothing Then
                        Throw New ApplicationException(String.Format("Control Not set for propertyname = {0}",
                                                                          propertyName))
                    Else
                        SetControlValue(CType(ctrl.Control, Control), value, False)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Same as the overload above, except that the name match ignores case and isReadOnly is
        ''' passed through.
        ''' </summary>
        Public Sub SetControlValue(propertyName As String, value As Object, isReadOnly As Boolean)
            propertyName = propertyName.ToLower()
            For Each ctrl As ControlProperties In ControlProperties
                If ctrl.PropertyName.ToLower() = propertyName Then
                    If ctrl.Control Is Nothing Then
                        Throw New ApplicationException(String.Format("Control Not set for propertyname = {0}",
                                                                          propertyName))
                    Else
                        SetControlValue(CType(ctrl.Control, Control), value, isReadOnly)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Writes each entry's InitialValue back into its control by direct reference, without
        ''' looking the name up.
        ''' </summary>
        Public Sub ResetControlValues()
            For Each ctrl As ControlProperties In ControlProperties
                SetControlValue(CType(ctrl.Control, Control), ctrl.InitialValue, False)
            Next
        End Sub

        ''' <summary>
        ''' Values come from another schema list and are matched to this surface by name, so entries
        ''' whose names have no control here are skipped.
        ''' </summary>
        Public Sub LoadControlValues(cp As List(Of ControlProperties))
            For Each ctrl As ControlProperties In cp
                SetControlValue(ctrl.PropertyName, ctrl.InitialValue)
            Next
        End Sub

        ''' <summary>
        ''' The first type branch that matches wins, so a control type derived from an earlier
        ''' branch's type never reaches a later branch. isReadOnly can only lock a control; False
        ''' never unlocks one. The lookup and folder controls are locked by disabling them rather
        ''' than through ReadOnly.
        ''' </summary>
        Private Sub SetControlValue(ctrl As Control, value As Object, isReadOnly As Boolean)
            Try

                '-------------------------------------------------------------------------
                ' These SetControlValue routines are normally called from populate
                ' functions. The cast is used to ensure the value being set fits the
                ' type of the control. If not an error is thrown.
                '-------------------------------------------------------------------------
                If TypeOf ctrl Is BaseEdit Then
                    Dim bedit As BaseEdit = CType(ctrl, BaseEdit)
                    bedit.EditValue = value
                    If isReadOnly Then bedit.ReadOnly = True

                ElseIf TypeOf ctrl Is PictureEdit Then
                    Dim pict As PictureEdit = CType(ctrl, PictureEdit)
                    If (value Is Nothing) Then
                        pict.Image = Nothing
                    Else
                        ' The value must be a Byte array holding encoded image data; any other
                        ' type makes the cast fail, and the catch below rewraps that failure.
                        Dim ms As New MemoryStream(CType(value, Byte()))
                        pict.Image = Image.FromStream(ms)
                    End If
                    If isReadOnly Then pict.ReadOnly = True

                ElseIf TypeOf ctrl Is rsLookupControl Then
                    Dim cboL As rsLookupControl = CType(ctrl, rsLookupControl)
                    cboL.EditValue = value
                    If isReadOnly Then cboL.Enabled = False

                ElseIf TypeOf ctrl Is RsFolderControl Then
                    Dim fldc As RsFolderControl = CType(ctrl, RsFolderControl)
                    fldc.EditValue = CType(value, String)
                    If isReadOnly Then fldc.Enabled = False

                ElseIf TypeOf ctrl Is RichEditControl Then
                    Dim reDoc As RichEditControl = CType(ctrl, RichEditControl)
                    reDoc.RtfText = CType(value, String)
                    If isReadOnly Then reDoc.ReadOnly = True

                ElseIf TypeOf ctrl Is rsBaseEdit Then
                    Dim cont As rsBaseEdit = CType(ctrl, rsBaseEdit)
                    cont.EditValue = value
                    If isReadOnly Then cont.ReadOnly = True
                Else
                    ' This message then becomes part of the outer text, for example "Unable to set
                    ' control value: SetControlValue error: Control of type X is not supported."
                    Throw New ApplicationException(String.Format("SetControlValue error: Control of type {0} is not supported.", ctrl.GetType().ToString()))
                End If
            Catch ex As Exception
                ' Only ex.Message is kept, so the inner stack trace is dropped from the rethrown
                ' exception.
                Throw New ApplicationException(String.Format("Unable to set control value: {0}", ex.Message))
            End Try
        End Sub

        ''' <summary>
        ''' Returns one entry per schema property, including properties whose value is Nothing.
        ''' </summary>
        Public Function GetPropertyControlValues() As List(Of PropertyControl)
            Dim ct As New List(Of PropertyControl)
            For Each prop In ControlProperties
                Dim v As Object = GetControlValue(prop.Control)
                ct.Add(New PropertyControl(prop.PropertyName, prop.Control, v))
            Next
            Return ct
        End Function

        ''' <summary>
        ''' Equals is called on the control's value, so the types must match too: a boxed Integer 0
        ''' does not equal a boxed Long 0, and that value would still be included.
        ''' </summary>
        Public Function GetPropertyControlsWithoutIgnoreValues() As List(Of PropertyControl)
            Dim ct As New List(Of PropertyControl)
            For Each prop In ControlProperties
                Dim v As Object = GetControlValue(prop.Control)
                If v Is Nothing Then Continue For
                If Not v.Equals(prop.IgnoreValue) Then
                    ct.Add(New PropertyControl(prop.PropertyName, prop.Control, v))
                End If
            Next
            Return ct
        End Function

        ''' <summary>
        ''' Filter-argument properties are indexed properties, and "=" is passed as their single
        ''' index argument. For find and filter groups, only a value that is not Nothing and differs
        ''' from IgnoreValue is written. For other groups every value is written, Nothing included.
        ''' A missing property name throws.
        ''' </summary>
        Private Sub SetFilterArgsValue(args As Object, filter As ControlProperties)
            Dim v As Object = GetControlValue(filter.Control)
            If (PropertyGroup <> IRGDataObject.PropertyGroupIndex.FindPropertyGroup AndAlso
                PropertyGroup <> IRGDataObject.PropertyGroupIndex.FilterPropertyGroup) OrElse
                (v IsNot Nothing AndAlso Not v.Equals(filter.IgnoreValue)) Then
                Dim prop As Reflection.PropertyInfo = args.GetType().GetProperty(filter.PropertyName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
                If prop Is Nothing Then
                    Throw New ApplicationException(String.Format("FilterArgument property of {0} not found.", filter.PropertyName))
                End If
                Select Case prop.PropertyType.ToString()
                    Case "System.Byte"
                        ' A Byte-typed argument bound to a check box gets 1 when checked and 0
                        ' otherwise; a Nothing value converts to False, which gives 0.
                        If TypeOf filter.Control Is CheckEdit Then
                            prop.SetValue(args, IIf(CType(v, Boolean), CByte(1), CByte(0)), {"="})
                        Else
                            prop.SetValue(args, v, {"="})
                        End If
                    Case Else
                        prop.SetValue(args, v, {"="})
                End Select
            End If
        End Sub

        ''' <summary>
        ''' Fixed values are written without any ignore check. They are applied after the
        ''' control-driven values in RefreshControlDataSource, so a fixed value overrides a control
        ''' value with the same property name.
        ''' </summary>
        Private Sub SetFilterArgsValue(args As Object, ffv As FixedFilterValue)
            Dim prop As Reflection.PropertyInfo = args.GetType().GetProperty(ffv.PropertyName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
            If prop Is Nothing Then
                Throw New ApplicationException(String.Format("FilterArgument property of {0} not found.", ffv.PropertyName))
            End If
            prop.SetValue(args, ffv.Value, {"="})
        End Sub

        ''' <summary>
        ''' Every failure inside SetFilterArgsValue is swallowed, so schema properties with no
        ''' matching filter-argument member are simply left out.
        ''' </summary>
        Public Function GetFilterArguments() As IFilterArguments
            Dim args As IFilterArguments = DataObject.CreateInstanceOfFilterArguments()
            For Each filterProperty In ControlProperties
                Try
                    SetFilterArgsValue(args, filterProperty)
                Catch
                End Try
            Next
            Return args
        End Function

        ''' <summary>
        ''' Branch order matters in the same way as in SetControlValue. Control types not listed
        ''' here read as Nothing, and those values are then skipped by every ignore-value check in
        ''' this class.
        ''' </summary>
        Public Function GetControlValue(ctrl As System.Windows.Forms.Control) As Object
            If TypeOf ctrl Is BaseEdit Then
                Dim beCtrl As BaseEdit = CType(ctrl, BaseEdit)
                Return beCtrl.EditValue

            ElseIf TypeOf ctrl Is PictureEdit Then
                Dim pict As PictureEdit = CType(ctrl, PictureEdit)
                If pict.Image Is Nothing Then
                    Return Nothing
                Else
                    ' The image is encoded again as JPEG, so the bytes returned can differ from
                    ' the bytes that were loaded.
                    Dim ms As New MemoryStream()
                    pict.Image.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
                    Return ms.ToArray()
                End If

            ElseIf TypeOf ctrl Is RsFolderControl Then
                Dim re As RsFolderControl = CType(ctrl, RsFolderControl)
                Return re.EditValue

            ElseIf TypeOf ctrl Is RichEditControl Then
                Dim re As RichEditControl = CType(ctrl, RichEditControl)
                Return re.RtfText

            ElseIf TypeOf ctrl Is rsBaseEdit Then
                Dim re As rsBaseEdit = CType(ctrl, rsBaseEdit)
                Return re.EditValue

            Else
                Return Nothing
            End If
        End Function

        '-------------------------------------------------------------------------
        ' Handle changes to controls
        '-------------------------------------------------------------------------
        Private Property ConcurTimeStamp As Byte()

        ''' <summary>
        ''' The overloads below send each control's change and validation events to the same shared
        ''' handlers; the RemoveControlHandler overloads undo them one for one.
        ''' </summary>
        Public Sub AddControlHandler(ctrl As BaseEdit)
            AddHandler ctrl.EditValueChanged, AddressOf Control_EditValueChanged
            AddHandler ctrl.Validated, AddressOf Control_Validated
        End Sub

        Public Sub AddControlHandler(ctrl As RichEditControl)
            ' The rich edit control has no EditValueChanged event, so TextChanged serves as its
            ' change signal.
            AddHandler ctrl.TextChanged, AddressOf Control_EditValueChanged
            AddHandler ctrl.Validated, AddressOf Control_Validated
        End Sub

        Public Sub AddControlHandler(ctrl As rsBaseEdit)
            AddHandler ctrl.EditValueChanged, AddressOf Control_EditValueChanged
            AddHandler ctrl.Validated, AddressOf Control_Validated
        End Sub

        ''' <summary>
        ''' Lookup buttons also hook the select-list, clear-all and find events, so they need their
        ''' own removal overload.
        ''' </summary>
        Public Sub AddControlHandler(ctrl As RsBtnLookUp)

            AddHandler ctrl.EditValueChanged, AddressOf Control_EditValueChanged
            AddHandler ctrl.LookUpClick, AddressOf LookUpHandler
            AddHandler ctrl.AllClick, AddressOf LookUpAllClick
            AddHandler ctrl.Validated, AddressOf Control_Validated
            AddHandler ctrl.Find, AddressOf LookUpFind
        End Sub

#Region "Private handlers"
        Private Sub RemoveControlHandler(ctrl As BaseEdit)
            RemoveHandler ctrl.EditValueChanged, AddressOf Control_EditValueChanged
            RemoveHandler ctrl.Validated, AddressOf Control_Validated
        End Sub

        Private Sub RemoveControlHandler(ctrl As rsBaseEdit)
            RemoveHandler ctrl.EditValueChanged, AddressOf Control_EditValueChanged
            RemoveHandler ctrl.Validated, AddressOf Control_Validated
        End Sub

        Private Sub RemoveControlHandler(ctrl As RsBtnLookUp)
            RemoveHandler ctrl.EditValueChanged, AddressOf Control_EditValueChanged
            RemoveHandler ctrl.LookUpClick, AddressOf LookUpHandler
            RemoveHandler ctrl.AllClick, AddressOf LookUpAllClick
            RemoveHandler ctrl.Validated, AddressOf Control_Validated
            RemoveHandler ctrl.Find, AddressOf LookUpFind
        End Sub

        Private Sub RemoveControlHandler(ctrl As RichEditControl)
            RemoveHandler ctrl.TextChanged, AddressOf Control_EditValueChanged
            RemoveHandler ctrl.Validated, AddressOf Control_Validated
        End Sub

        ''' <summary>
        ''' Each control is unhooked through the first type check it matches, in the order shown
        ''' here.
        ''' </summary>
        Private Sub RemoveHandlers()
            For Each ctrl As ControlProperties In ControlProperties
                If TypeOf ctrl.Control Is BaseEdit Then
                    RemoveControlHandler(CType(ctrl.Control, BaseEdit))

                ElseIf TypeOf ctrl.Control Is rsBaseEdit Then
                    RemoveControlHandler(CType(ctrl.Control, rsBaseEdit))

                ElseIf TypeOf ctrl.Control Is RsBtnLookUp Then
                    RemoveControlHandler(CType(ctrl.Control, RsBtnLookUp))

                ElseIf TypeOf ctrl.Control Is RichEditControl Then
                    RemoveControlHandler(CType(ctrl.Control, RichEditControl))
                End If
            Next
        End Sub
#End Region

#Region "EditValueChanged handlers"
        Public Event ControlEditValueChanged(sender As Object, e As EventArgs)
        ''' <summary>
        ''' Subscribers are told about the change first. The sender's Tag must hold its
        ''' ControlProperties entry; each lookup that depends on this control is then reloaded, with
        ''' this entry passed as the filter source. Errors go to a message box instead of being
        ''' thrown.
        ''' </summary>
        Private Sub Control_EditValueChanged(sender As Object, e As EventArgs)
            If Not Initialised Then Exit Sub
            Try
                RaiseEvent ControlEditValueChanged(sender, e)
                Dim cp As ControlProperties = CType(CType(sender, Control).Tag, ControlProperties)
                If cp.RefreshAfterValueChangeItems.Count > 0 Then
                    For Each refreshCP In cp.RefreshAfterValueChangeItems
                        RefreshControlDataSource(refreshCP, cp)
                    Next
                End If
            Catch ex As Exception
                ShowErr(ex)
            End Try
        End Sub

#End Region

#Region "Validated"
        Public Event ControlValidated(sender As Object, e As EventArgs)
        ''' <summary>
        ''' Validation events are only forwarded, and only once Init has finished; handler errors
        ''' are shown instead of being thrown.
        ''' </summary>
        Private Sub Control_Validated(sender As Object, e As EventArgs)
            If Not Initialised Then Exit Sub
            Try
                RaiseEvent ControlValidated(sender, e)
            Catch ex As Exception
                ShowErr(ex)
            End Try
        End Sub
#End Region

#Region "LookUpHandler"

        ''' <summary>
        ''' Reloads every dependent lookup from the current values. A lookup listed by two source
        ''' controls is reloaded once for each of them, and each reload uses the filters from all
        ''' its sources.
        ''' </summary>
        Public Sub RefreshDependantControlDataSources()
            For Each refreshCP In ControlProperties
                If refreshCP.RefreshAfterValueChangeItems.Count > 0 Then
                    For Each sourceCP In refreshCP.RefreshAfterValueChangeItems
                        RefreshControlDataSource(sourceCP, refreshCP)
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' Uses LookUpDataObject, or OldLookUpDataObject when that is Nothing, and only LookUpEdit
        ''' controls are rebound. A Nothing filterCp loads the unfiltered list. Otherwise filterCp
        ''' only picks the filtered path, and the filter is built from every property that lists cp
        ''' as a dependant, then from cp's fixed values. Unlike GetFilterArguments, errors from
        ''' SetFilterArgsValue are not swallowed here.
        ''' </summary>
        Public Sub RefreshControlDataSource(cp As ControlProperties, filterCp As ControlProperties)
            If cp.LookUpDataObject IsNot Nothing Then
                If TypeOf cp.Control Is LookUpEdit Then
                    If filterCp Is Nothing Then
                        Dim dt = cp.LookUpDataObject.FetchListForComboControl()
                        Generic.ComboBoxBind(cp.Control, dt, Constants.addItemIndex.SelectItem, True)
                    Else
                        Dim args As IFilterArguments = cp.LookUpDataObject.CreateInstanceOfFilterArguments()
                        For Each sourceCP In ControlProperties
                            For Each prop In sourceCP.RefreshAfterValueChangeItems
                                If prop.Equals(cp) Then SetFilterArgsValue(args, sourceCP)
                            Next
                        Next

                        For Each ffv In cp.FixedFilterValues
                            SetFilterArgsValue(args, ffv)
                        Next

                        Dim dt = cp.LookUpDataObject.FetchListForComboControl(args)
                        Generic.ComboBoxBind(cp.Control, dt, Constants.addItemIndex.SelectItem, True)
                    End If
                End If
            Else
                If (cp.OldLookUpDataObject IsNot Nothing) Then
                    If TypeOf cp.Control Is LookUpEdit Then
                        If filterCp Is Nothing Then
                            Dim dt = cp.OldLookUpDataObject.FetchListForComboControl()
                            Generic.ComboBoxBind(cp.Control, dt, Constants.addItemIndex.SelectItem, True)
                        Else
                            Dim args As IFilterArguments = cp.OldLookUpDataObject.CreateInstanceOfFilterArguments()
                            For Each sourceCP In ControlProperties
                                For Each prop In sourceCP.RefreshAfterValueChangeItems
                                    If prop.Equals(cp) Then SetFilterArgsValue(args, sourceCP)
                                Next
                            Next

                            For Each ffv In cp.FixedFilterValues
                                SetFilterArgsValue(args, ffv)
                            Next

                            Dim dt = cp.OldLookUpDataObject.FetchListForComboControl(args)
                            Generic.ComboBoxBind(cp.Control, dt, Constants.addItemIndex.SelectItem, True)
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Id 0 is never matched. Otherwise the first property whose selectMessageId matches the id
        ''' stored by LookUpHandler takes the payload, converted to Integer, as its value; the
        ''' payload therefore has to convert to Integer.
        ''' </summary>
        Private Sub ObjEvents_evtSendMessage(MessageID As Long, Message As Object) Handles ObjEvents.evtSendMessage
            If MessageID = 0 Then Exit Sub
            Try
                For Each prop As ControlProperties In ControlProperties
                    If prop.selectMessageId = MessageID Then
                        SetControlValue(CType(prop.Control, Control), CInt(Message), False)
                        Exit Sub
                    End If
                Next
            Catch ex As Exception
                SysArgs.ShowErr(Me, ex)
            End Try
        End Sub

        ''' <summary>
        ''' The clear-all button empties the lookup's value.
        ''' </summary>
        Private Sub LookUpAllClick(sender As Object, e As EventArgs)
            CType(sender, RsBtnLookUp).EditValue = Nothing
        End Sub

        ''' <summary>
        ''' Marking the event handled stops the lookup control from running its own find. The filter
        ''' is built from every surface value that is set and not the ignore value, plus the typed
        ''' text under FindMember. Properties that the filter arguments do not have are skipped
        ''' without error.
        ''' </summary>
        Private Sub LookUpFind(sender As Object, e As LookUpFindEventArgs)
            e.Handled = True

            Dim lkup As RsBtnLookUp = CType(sender, RsBtnLookUp)

            Dim args As IFilterArguments = lkup.DataObject.CreateInstanceOfFilterArguments()

            Dim v As Object
            For Each prop As ControlProperties In ControlProperties
                v = GetControlValue(prop.Control)
                If v IsNot Nothing AndAlso Not v.Equals(prop.IgnoreValue) Then
                    Try
                        args.SetProperty(prop.PropertyName, v, New Object() {"="})
                    Catch
                    End Try
                End If
            Next

            Try
                args.SetProperty(lkup.FindMember, lkup.TxFind.Text, New Object() {"="})
            Catch
            End Try

            Dim dt = lkup.DataObject.FetchListForComboControl(args)
            ' The value is taken only when the match is exact. For example, three matching rows
            ' leave the lookup empty, while one row sets it to that row's first column.
            If dt.Rows.Count = 1 Then
                lkup.EditValue = dt.Rows(0)(0)
            Else
                lkup.EditValue = Nothing
            End If
        End Sub

        ''' <summary>
        ''' A new message id is requested on every click and stored on the property, so the later
        ''' selection message finds its control through ObjEvents_evtSendMessage. Three paths are
        ''' tried in turn: a ListControl type in the visual assembly, then a List form type, then
        ''' the generic list form.
        ''' </summary>
        Private Sub LookUpHandler(sender As Object, e As EventArgs)
            Try
                Dim cont = CType(sender, Control)
                Dim cp = CType(cont.Tag, ControlProperties)

                cp.selectMessageId = ObjEvents.RequestMessageID()

                ' For example, an assembly named Visuals with a lookup data object of type Order
                ' gives the type name Visuals.OrderListControl.
                Dim lookUpAssemblyType = VisualAsm.GetType(String.Format("{0}.{1}ListControl", VisualAsm.GetName.Name, cp.LookUpDataObject.GetType.Name))
                '-------------------------------------------------------
                ' Normally we don't have a visual assembly linked from
                ' here so let's call the main list form and set as 
                ' select mode.
                '-------------------------------------------------------
                If lookUpAssemblyType Is Nothing Then
                    ' The List form type is constructed with SysArgs as its only argument. If the
                    ' instance is not a BaseListForm, nothing is opened, but the method still
                    ' exits.
                    lookUpAssemblyType = VisualAsm.GetType(String.Format("{0}.{1}List", VisualAsm.GetName.Name, cp.LookUpDataObject.GetType.Name))
                    If lookUpAssemblyType IsNot Nothing Then
                        Dim args() As Object = {SysArgs}
                        Dim objLookUpListControl = Activator.CreateInstance(lookUpAssemblyType, args)
                        If TypeOf objLookUpListControl Is BaseForms.BaseListForm Then
                            Dim listControl As BaseForms.BaseListForm = CType(objLookUpListControl, BaseForms.BaseListForm)

                            ' The form is opened in selection mode before the current surface
                            ' values are copied into it. Values it does not accept are skipped
                            ' without error.
                            listControl.OpenFormForSelection(cp.selectMessageId)

                            For Each prop As ControlProperties In ControlProperties
                                Dim v As Object = GetControlValue(prop.Control)
                                If v Is Nothing Then Continue For
                                If Not v.Equals(prop.IgnoreValue) Then
                                    Try
                                        listControl.SetPropertyValue(prop.PropertyName, v)

                                    Catch
                                    End Try
                                End If
                            Next

                        End If
                        Exit Sub
                    End If

                    ' The last path runs only when neither named type exists, and it uses the
                    ' generic list form in select mode.
                    Dim lookUpListForm = Generic.ShowListForm(Me._VisualAsm, cp.LookUpDataObject, IGenericListControl.ListFormModeIndex.SelectMode, cp.selectMessageId, Nothing)
                    Dim lookUpListControl As GenericListControl = lookUpListForm.GenericListControl
                    If ControlProperties.Count > 0 Then
                        ' Values are copied while IsLoading is True, and the grid is refreshed
                        ' once after all of them are set.
                        lookUpListControl.IsLoading = True
                        For Each prop As ControlProperties In ControlProperties
                            Dim v As Object = GetControlValue(prop.Control)
                            If v Is Nothing Then Continue For
                            If Not v.Equals(prop.IgnoreValue) Then
                                lookUpListControl.SetControlValueByPropertyName(prop.PropertyName, v)
                            End If
                        Next
                        lookUpListControl.IsLoading = False
                        lookUpListControl.GridRefresh()
                    End If
                    Exit Sub
                End If

                '--------------------------------------------------------------
                ' We have a Visual assembly so let's call the ListControl in
                ' that.
                '--------------------------------------------------------------
                Dim obj As Object = Activator.CreateInstance(lookUpAssemblyType, New Object() {})
                ' The type found is expected to derive from GenericListControl; any other type
                ' makes this cast throw, and the catch below reports it.
                Dim lookUpControl As GenericListControl = CType(obj, GenericListControl)
                lookUpControl.LeftPanelVisible = False
                lookUpControl.BottomPanelVisible = False
                lookUpControl.GroupByPanelVisible = False
                lookUpControl.Init(DataObject.SysArgs)
                For Each prop As ControlProperties In ControlProperties
                    Dim v As Object = GetControlValue(prop.Control)
                    If v Is Nothing Then Continue For
                    If Not v.Equals(prop.IgnoreValue) Then
                        Try

                            lookUpControl.SetPropertyValue(prop.PropertyName, v)
                        Catch
                        End Try
                    End If
                Next

                ' The form is named after the data object type plus "List". The message id is
                ' passed to the list control only after the form has been opened and switched to
                ' select mode.
                Dim listForm As New GenericListForm(lookUpControl) With {.Name = String.Format("{0}List", lookUpControl.DataObject.GetType().Name)}
                listForm.OpenForm(False, 0)
                listForm.Mode = IGenericListControl.ListFormModeIndex.SelectMode
                lookUpControl.SelectMessageId = cp.selectMessageId

            Catch ex As Exception
                ShowErr(ex)
            End Try
        End Sub
#End Region

        ''' <summary>
        ''' Clearing ObjEvents unhooks the message handler because the field is declared WithEvents.
        ''' Initialised stays True.
        ''' </summary>
        Public Sub [Close]()
            ObjEvents = Nothing
            RemoveHandlers()
        End Sub

#Region "Errors"
        ''' <summary>
        ''' Errors from the UI handlers are reported here instead of being thrown back into the
        ''' control event that raised them.
        ''' </summary>
        Private Sub ShowErr(ex As Exception)
            Helpers.MessageBoxHelper.MessageBoxShowErr(ex, Me)
        End Sub
#End Region

    End Class
End Namespace
