' Builds a data-driven edit surface on a DevExpress layout from the schema an IRGDataObject
' supplies, then moves values between those controls and the rest of the program. Init must run
' first: it creates the default container, then one container per caption group, then places each
' schema control and sizes the layout. After that, callers read and write values by property name,
' build filter arguments from the current values, or refresh dependent lookup lists. Edit and
' validate events from the built controls are re-raised only after Init completes. Lookup buttons
' open a selection list whose chosen value returns through ObjEvents under a requested message id.
Imports DevExpress.XtraPrinting.Drawing
Imports System.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix
Imports System.IO
Imports DevExpress.XtraLayout

Namespace WelteLix.Layout
Public Class GenericSurface
    Public Const Margin As Integer = 12
    Public Const ValidationImage As Integer = 12
    ''' <summary>
    ''' One entry per schema control, in schema order, from GetUISchema; each entry's Control holds
    ''' the built control, and event handlers read the entry back from that control's Tag.
    ''' </summary>
    Public ControlProperties As List(Of ControlProperties)
    Private ControlGroupProperties As List(Of ControlGroupProperties)
    Private DataObject As IRGDataObject
    Public PropertyGroup As IRGDataObject.PropertyGroupIndex
    ''' <summary>
    ''' Stays False until Init has placed every control, so value-changed and validated events
    ''' raised while the controls are being built and filled are ignored.
    ''' </summary>
    Private Initialised As Boolean
    ''' <summary>
    ''' Declared WithEvents so that assigning it hooks evtSendMessage through the Handles clause,
    ''' and setting it to Nothing in Close unhooks it.
    ''' </summary>
    Private WithEvents ObjEvents As IObjectEvents
    Private _VisualAsm As Reflection.Assembly
    ''' <summary>
    ''' Index 0 is the default container wrapping the layout group passed to Init. Each caption
    ''' group then adds a container in order, so group index n in the schema maps to container n.
    ''' </summary>
    Private ContainerControls As New List(Of GenericContainerControl)
    Private SysArgs As ISystemArguments
    Private ParentContainerControl As ContainerControl


    Public ReadOnly Property VisualAsm As Reflection.Assembly
        Get
            Return _VisualAsm
        End Get
    End Property

    ''' <summary>
    ''' Takes any object from the visual assembly and passes that object's defining assembly to the
    ''' main overload. List forms are later resolved by name inside that assembly.
    ''' </summary>
    Public Sub Init(
            ByVal lcg As LayoutControlGroup,
            ByVal parentContainerControl As ContainerControl,
            ByVal datObject As IRGDataObject,
            ByVal propertyGroup As IRGDataObject.PropertyGroupIndex,
            ByVal visualAssemblyObject As Object)
        Init(
            lcg,
            parentContainerControl,
            datObject,
            propertyGroup,
            Reflection.Assembly.GetAssembly(visualAssemblyObject.GetType))
    End Sub

    ''' <summary>
    ''' The order of steps matters here. The containers for the default group and for the caption
    ''' groups must exist before AddControls, because AddControls indexes ContainerControls by each
    ''' control's group index.
    ''' </summary>
    Public Sub Init(
            ByVal lcg As LayoutControlGroup,
            ByVal parentContainerControl As ContainerControl,
            ByVal datObject As IRGDataObject,
            ByVal propertyGroup As IRGDataObject.PropertyGroupIndex,
            ByVal visualAsm As Reflection.Assembly)

        Me.ParentContainerControl = parentContainerControl
        Me.SysArgs = datObject.SysArgs

        _VisualAsm = visualAsm

        'initialise the default control container control
        ContainerControls.Add(New GenericContainerControl(Me, parentContainerControl, lcg, SysArgs))

        'get the groups first
        ControlGroupProperties = datObject.GetUIGroupControlProperties()

        'add group controls to the UI
        AddGroupControls()

        '
        DataObject = datObject
        ' Hooks the data object's message channel, which is how a value picked on a selection list
        ' is written back into the matching control.
        ObjEvents = DataObject.SysArgs.ObjectEvents
        '
        Me.PropertyGroup = propertyGroup
        'dont add the controls until the parent object is set
        '
        ControlProperties = datObject.GetUISchema(propertyGroup)
        '
        'add the controls to the ui
        AddControls()
        '
        Initialised = True
    End Sub

    Public Event ControlsAdded(ByVal height As Integer, ByVal width As Integer)
    ''' <summary>
    ''' Creates a hidden layout group for each LayoutControlGroup entry, named Lcg0, Lcg1 and so on
    ''' by position. The group is not yet placed on the form; AddControls inserts it into the
    ''' default container when its first member comes up. An empty caption hides both the title and
    ''' the border, so the group lays out as plain rows.
    ''' </summary>
    Private Sub AddGroupControls()
        For idx As Integer = 0 To Me.ControlGroupProperties.Count - 1

            With Me.ControlGroupProperties(idx)
                Select Case .ControlTypeId
                    '
                    Case Torvovia.Interfaces.WelteLix.ControlGroupProperties.ControlTypeIndex.LayoutControlGroup
                        Dim lcg As New LayoutControlGroup With {
                            .Name = String.Format("Lcg{0}", idx)
                        }
                        lcg.Text = .Caption
                        If .Caption.Length = 0 Then
                            lcg.TextVisible = False
                            lcg.GroupBordersVisible = False
                        End If

                        ' Keeps the new group on its properties entry so that AddControls can
                        ' later insert this exact group into the default container.
                        .Control = lcg
                        '
                        ContainerControls.Add(New GenericContainerControl(Me, Me.ParentContainerControl, lcg, SysArgs))
                        '
                End Select
            End With
        Next
    End Sub

    ''' <summary>
    ''' Places the controls in two passes and then lays them out. Any failure to add a control is
    ''' rethrown with the control type and property name, so the faulty schema entry can be
    ''' identified.
    ''' </summary>
    Private Sub AddControls()
        'add the controls in the schema to the container in the order that they appear in the schema
        'first add the control groups
        Dim aGroupControls As List(Of ControlProperties) =
            ControlProperties.Where(Function(c) c.ControlGroupIndex <> 0).ToList

        For Each groupCp As ControlProperties In aGroupControls
            Try
                ' The first pass fills each caption group's own container, so the groups are
                ' complete before they are placed on the main layout.
                ContainerControls(groupCp.ControlGroupIndex).AddControl(groupCp)
            Catch ex As Exception
                Throw New ApplicationException(String.Format("Unable to add {0} for property name = {1}. {2}",
                                                             groupCp.ControlTypeName,
                                                             groupCp.PropertyName,
                                                             ex.ToString))
            End Try
        Next


        ' The second pass walks the schema in order. Ungrouped controls go straight into container
        ' 0. The first control met from a group inserts that whole group at the same point, so a
        ' group sits where its first member appears in the schema. For example, a schema of [A(0),
        ' B(1), C(0), D(1)] places A, then group 1 holding B and D, then C.
        For Each cp As ControlProperties In ControlProperties
            Dim cc As GenericContainerControl = ContainerControls(cp.ControlGroupIndex)
            '
            'ensure that the control is not already added to the display
            If cp.ControlGroupIndex = 0 Then
                Try
                    cc.AddControl(cp)
                Catch ex As Exception
                    Throw New ApplicationException(String.Format("Unable to add {0} for property name = {1}. {2}",
                                                                 cp.ControlTypeName,
                                                                 cp.PropertyName,
                                                                 ex.ToString))
                End Try
            Else
                ' Group index n in the schema is the container index; the group properties list
                ' has no entry for the default container, so it is one behind.
                Dim cgp As ControlGroupProperties = Me.ControlGroupProperties(cp.ControlGroupIndex - 1)
                ' The ControlHasBeenAdded flag stops group members after the first from inserting
                ' the same layout group into the default container a second time.
                If Not cgp.ControlHasBeenAdded Then
                    ContainerControls(0).AddGroupControl(CType(cgp.Control, LayoutControlGroup))
                    cgp.ControlHasBeenAdded = True
                End If
            End If
            '
        Next
        'then arrange their placement
        With ContainerControls(0)
            'Aggregate group height
            '----------------------
            If aGroupControls.Count > 0 Then
                ' Group containers are laid out before the main one, so their sizes are known when
                ' container 0 positions them as blocks.
                For i As Integer = 1 To ContainerControls.Count - 1
                    ContainerControls(i).LocateControls()
                Next
            End If
            'main form
            '---------
            .LocateControls()
            ' Reports the size of the finished layout so the host can resize itself: the height of
            ' the parent container and the width of container 0.
            RaiseEvent ControlsAdded(.ParentContainerControl.Height, .Width)
        End With

    End Sub
    ''' <summary>
    ''' Focuses the first schema entry that is not hidden. Any failure, such as a Nothing control,
    ''' stops the search without error rather than trying the next entry.
    ''' </summary>
    Public Sub FocusFirstEditControl()
        For Each cp As ControlProperties In Me.ControlProperties
            If Not cp.Hidden Then
                Try
                    CType(cp.Control, Control).Focus()
                    Exit Sub
                Catch
                    Exit Sub
                End Try
            End If

        Next
    End Sub
    ''' <summary>
    ''' For entries flagged AnchorRight, the control also anchors to the right edge, so it stretches
    ''' horizontally as the container widens.
    ''' </summary>
    Public Sub DoAnchorRights()
        For Each cp As ControlProperties In Me.ControlProperties
            If cp.AnchorRight Then
                CType(cp.Control, Control).Anchor = AnchorStyles.Top Or
                    AnchorStyles.Left Or
                    AnchorStyles.Right
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the value of the first entry with this property name. A name that is not found
    ''' throws ArgumentException; GetControlByPropertyName returns Nothing in that case instead.
    ''' </summary>
    Public Function GetControlValueByPropertyName(ByVal propertyName As String) As Object
        For Each cp As ControlProperties In Me.ControlProperties
            If cp.PropertyName = propertyName Then
                Return Me.GetControlValue(cp.Control)
            End If
        Next
        Throw New ArgumentException(String.Format("Unable to get control value for property name = {0}", propertyName))

    End Function

    Public Function GetControlByPropertyName(ByVal propertyName As String) As Control
        ' SingleOrDefault returns Nothing when no entry matches, but throws if two entries share
        ' the property name.
        Dim cp As ControlProperties = Me.ControlProperties.SingleOrDefault(Function(c) c.PropertyName = propertyName)
        Return If(cp Is Nothing, Nothing, CType(cp.Control, Control))
    End Function

    Public Function GetControlProperty(ByVal propertyName As String) As ControlProperties
        Return Me.ControlProperties.SingleOrDefault(Function(c) c.PropertyName = propertyName)
    End Function

    ''' <summary>
    ''' Writes the value to every entry with this property name, not just the first, and never sets
    ''' read-only. A name with no match is silently ignored, while a matching entry whose control
    ''' was never built throws.
    ''' </summary>
    Public Sub SetControlValue(ByVal propertyName As String, ByVal value As Object)
        For Each cp As ControlProperties In Me.ControlProperties
            If cp.PropertyName = propertyName Then
                If cp.Control Is Nothing Then
                    Throw New ApplicationException(String.Format("Control Not set for propertyname = {0}",
                                                             propertyName))
                Else
                    Me.SetControlValue(CType(cp.Control, Control), value, False)
                End If
            End If
        Next
    End Sub

    Public Sub SetControlValue(ByVal propertyName As String, ByVal value As Object, ByVal isReadOnly As Boolean)
        For Each cp As ControlProperties In Me.ControlProperties
            If cp.PropertyName = propertyName Then
                If cp.Control Is Nothing Then
                    Throw New ApplicationException(String.Format("Control Not set for propertyname = {0}",
                                                             propertyName))
                Else
                    Me.SetControlValue(CType(cp.Control, Control), value, isReadOnly)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Puts every control back to its schema InitialValue. It passes False for read-only, which
    ''' leaves any existing read-only state unchanged rather than clearing it.
    ''' </summary>
    Public Sub ResetControlValues()
        For Each cp As ControlProperties In Me.ControlProperties
            Me.SetControlValue(CType(cp.Control, Control), cp.InitialValue, False)
        Next
    End Sub

    ''' <summary>
    ''' Copies values from another schema list onto this surface, matching by property name and
    ''' using each source entry's InitialValue as the value to apply.
    ''' </summary>
    Public Sub LoadControlValues(ByVal cp As List(Of ControlProperties))
        For Each cp0 As ControlProperties In cp
            SetControlValue(cp0.PropertyName, cp0.InitialValue)
        Next
    End Sub

    ''' <summary>
    ''' Chooses the setter by the control's runtime type; the first branch that matches wins.
    ''' Passing isReadOnly True locks the control, through ReadOnly or by disabling it, while False
    ''' never unlocks it. Any failure, including an unsupported control type, is rethrown as a
    ''' single ApplicationException carrying only the inner message.
    ''' </summary>
    Private Sub SetControlValue(ByVal ctrl As Control, ByVal value As Object, ByVal isReadOnly As Boolean)
        Try
            If TypeOf ctrl Is BaseEdit Then
                Dim ce As BaseEdit = CType(ctrl, BaseEdit)
                ce.EditValue = value
                If isReadOnly Then
                    ce.ReadOnly = True
                End If
                Exit Sub
            ElseIf TypeOf ctrl Is PictureEdit Then
                Dim ce As PictureEdit = CType(ctrl, PictureEdit)
                If value Is Nothing Then
                    ce.Image = Nothing
                Else
                    ' Picture values are expected as image bytes; the decoded image is what the
                    ' control holds, not the original bytes.
                    Dim ms As New MemoryStream(CType(value, Byte()))
                    ce.Image = Image.FromStream(ms)
                End If
                If isReadOnly Then
                    ce.ReadOnly = True
                End If
                Exit Sub
            ElseIf TypeOf ctrl Is rsLookupControl Then
                Dim ce As rsLookupControl = CType(ctrl, rsLookupControl)
                ce.EditValue = value
                If isReadOnly Then
                    ' These lookup and folder controls are locked by disabling them rather than
                    ' through a ReadOnly property.
                    ce.Enabled = False
                End If
                Exit Sub
            ElseIf TypeOf ctrl Is RsFolderControl Then
                Dim ce As RsFolderControl = CType(ctrl, RsFolderControl)
                ce.EditValue = CStr(value)
                If isReadOnly Then
                    ce.Enabled = False
                End If
                Exit Sub
            ElseIf TypeOf ctrl Is RichEditControl Then
                Dim ce As RichEditControl = CType(ctrl, RichEditControl)
                ce.RtfText = CStr(value)
                If isReadOnly Then
                    ce.ReadOnly = True
                End If
                Exit Sub
            ElseIf TypeOf ctrl Is rsBaseEdit Then
                Dim ce As rsBaseEdit = CType(ctrl, rsBaseEdit)
                ce.EditValue = value
                If isReadOnly Then
                    ce.ReadOnly = True
                End If
                Exit Sub
            End If
            Throw New ApplicationException(String.Format("SetControlValue error: Control of type {0} is not supported.",
                                                         ctrl.GetType.ToString))
        Catch ex As Exception
            Throw New ApplicationException(String.Format("Unable to set control value: {0}", ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Snapshots every schema control as a property name, control and current value, including
    ''' Nothing values, in schema order.
    ''' </summary>
    Public Function GetPropertyControlValues() As List(Of PropertyControl)

        Dim pcs As New List(Of PropertyControl)
        Dim value As Object
        For Each cp As ControlProperties In Me.ControlProperties
            value = Me.GetControlValue(cp.Control)
            pcs.Add(New PropertyControl(cp.PropertyName, cp.Control, value))
        Next
        Return pcs

    End Function
    Public Function GetPropertyControlsWithoutIgnoreValues() As List(Of PropertyControl)

        Dim pcs As New List(Of PropertyControl)
        Dim currValue As Object
        For Each cp As ControlProperties In Me.ControlProperties
            currValue = Me.GetControlValue(cp.Control)
            ' Leaves out entries whose value is Nothing or equals the entry's IgnoreValue. For
            ' example, a lookup whose IgnoreValue is -1 and which currently shows -1 is dropped
            ' from the result.
            If currValue IsNot Nothing AndAlso Not currValue.Equals(cp.IgnoreValue) Then
                pcs.Add(New PropertyControl(cp.PropertyName, cp.Control, currValue))
            End If
        Next
        Return pcs

    End Function

    ''' <summary>
    ''' Copies one control's current value onto the filter-argument property with the same name,
    ''' found by reflection. The string "=" is passed as the index argument, so each filter property
    ''' is set as an equality condition.
    ''' </summary>
    Private Sub SetFilterArgsValue(ByVal args As Object, ByVal filter As ControlProperties)
        Dim value As Object
        value = Me.GetControlValue(filter.Control)
        '
        'the list value MUST be explicitly defined for all the properties as the defalt is (ced = -1)
        '---------------------------------------------------------------------------------------------
        Select Case Me.PropertyGroup
            ' In list and lookup views, an empty or ignore-valued control adds no condition at
            ' all. In other property groups the value is assigned even when it is Nothing.
            Case IRGDataObject.PropertyGroupIndex.lookupview, IRGDataObject.PropertyGroupIndex.listview
                'For a lookupview always include the current value if the current is not the ctrl ignore value
                'as this may make the form have a weird value as Nothing is allowable when the control is "used"
                If value Is Nothing OrElse value.Equals(filter.IgnoreValue) Then
                    Exit Sub
                End If
        End Select
        '
        Dim args_property As Reflection.PropertyInfo = args.GetType.GetProperty(filter.PropertyName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
        '
        If args_property Is Nothing Then
            Throw New ApplicationException(String.Format("FilterArgument property of {0} not found.", filter.PropertyName))
        End If
        Dim propType As String = args_property.PropertyType.ToString
        ' A check edit feeding a Byte filter property is converted from Boolean: True becomes 1
        ' and False becomes 0.
        If propType = "System.Byte" _
            AndAlso TypeOf filter.Control Is CheckEdit Then
            'check edit control has values -1,0,1. Argument types are only 0 or 1 for 
            args_property.SetValue(args, IIf(CType(value, Boolean), CType(1, Byte), CType(0, Byte)), New Object() {"="})
        Else
            args_property.SetValue(args, value, New Object() {"="})
        End If

    End Sub
    ''' <summary>
    ''' Applies a constant filter value from the schema, which does not depend on any control, using
    ''' the same "=" equality index.
    ''' </summary>
    Private Sub SetFilterArgsValue(ByVal args As Object, ByVal ffv As FixedFilterValue)
        Dim args_property As Reflection.PropertyInfo = args.GetType.GetProperty(ffv.PropertyName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
        '
        If args_property Is Nothing Then
            Throw New ApplicationException(String.Format("FilterArgument property of {0} not found.", ffv.PropertyName))
        End If

        args_property.SetValue(args, ffv.Value, New Object() {"="})
    End Sub

    ''' <summary>
    ''' Builds the data object's filter arguments from every control. Each failure is swallowed, so
    ''' a control with no matching filter property, or with an unconvertible value, is skipped and
    ''' the rest still apply.
    ''' </summary>
    Public Function GetFilterArguments() As IFilterArguments

        Dim args As IFilterArguments = Me.DataObject.CreateInstanceOfFilterArguments
        '
        For Each cp As ControlProperties In Me.ControlProperties
            Try
                SetFilterArgsValue(args, cp)
            Catch
            End Try
        Next
        Return args

    End Function

    ''' <summary>
    ''' Reads a value in the same form the setter accepts. A picture is re-encoded as JPEG bytes,
    ''' rich text is returned as RTF, and any other control type yields Nothing.
    ''' </summary>
    Public Function GetControlValue(ByVal ctrl As Control) As Object
        If TypeOf ctrl Is BaseEdit Then
            Return CType(ctrl, BaseEdit).EditValue
        ElseIf TypeOf ctrl Is PictureEdit Then
            Dim ce As PictureEdit = CType(ctrl, PictureEdit)
            If ce.Image Is Nothing Then
                Return Nothing
            Else
                Dim ms As New MemoryStream
                ce.Image.Save(ms, Imaging.ImageFormat.Jpeg)

                Return ms.ToArray

            End If
        ElseIf TypeOf ctrl Is RsFolderControl Then
            Return CType(ctrl, RsFolderControl).EditValue
        ElseIf TypeOf ctrl Is RichEditControl Then
            Return CType(ctrl, RichEditControl).RtfText
        ElseIf TypeOf ctrl Is rsBaseEdit Then
            Return CType(ctrl, rsBaseEdit).EditValue
        End If
        Return Nothing

    End Function

    Private Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal value As Byte())
            mwConcurTimeStamp = value
        End Set
    End Property
    Private mwConcurTimeStamp() As Byte
    '
    Public Sub AddControlHandler(ByVal ctrl As BaseEdit)
        AddHandler ctrl.EditValueChanged, AddressOf Control_EditValueChanged
        AddHandler ctrl.Validated, AddressOf Control_Validated
    End Sub
    ''' <summary>
    ''' Rich edit controls expose no EditValueChanged, so TextChanged stands in for it.
    ''' </summary>
    Public Sub AddControlHandler(ByVal ctrl As RichEditControl)
        AddHandler ctrl.TextChanged, AddressOf Control_EditValueChanged
        AddHandler ctrl.Validated, AddressOf Control_Validated
    End Sub
    '
    Public Sub AddControlHandler(ByVal ctrl As rsBaseEdit)
        AddHandler ctrl.EditValueChanged, AddressOf Control_EditValueChanged
        AddHandler ctrl.Validated, AddressOf Control_Validated
    End Sub
    '
    Public Sub AddControlHandler(ByVal ctrl As RsBtnLookUp)
        AddHandler CType(ctrl, rsBaseEdit).EditValueChanged, AddressOf Control_EditValueChanged
        AddHandler ctrl.LookUpClick, AddressOf LookUpHandler
        AddHandler ctrl.AllClick, AddressOf LookUpAllClick
        AddHandler CType(ctrl, rsBaseEdit).Validated, AddressOf Control_Validated
        AddHandler ctrl.Find, AddressOf LookUpFind
    End Sub
    '
    Private Sub RemoveControlHandler(ByVal ctrl As BaseEdit)
        RemoveHandler ctrl.EditValueChanged, AddressOf Control_EditValueChanged
        RemoveHandler ctrl.Validated, AddressOf Control_Validated
    End Sub

    Private Sub RemoveControlHandler(ByVal ctrl As rsBaseEdit)
        RemoveHandler ctrl.EditValueChanged, AddressOf Control_EditValueChanged
        RemoveHandler ctrl.Validated, AddressOf Control_Validated
    End Sub
    '
    Private Sub RemoveControlHandler(ByVal ctrl As RsBtnLookUp)
        RemoveHandler CType(ctrl, rsBaseEdit).EditValueChanged, AddressOf Control_EditValueChanged
        RemoveHandler ctrl.LookUpClick, AddressOf LookUpHandler
        RemoveHandler ctrl.AllClick, AddressOf LookUpAllClick
        RemoveHandler CType(ctrl, rsBaseEdit).Validated, AddressOf Control_Validated
        RemoveHandler ctrl.Find, AddressOf LookUpFind
    End Sub
    Private Sub RemoveControlHandler(ByVal ctrl As RichEditControl)
        RemoveHandler ctrl.TextChanged, AddressOf Control_EditValueChanged
        RemoveHandler ctrl.Validated, AddressOf Control_Validated
    End Sub
    '
    Private Sub RemoveHandlers()
        For Each cp As ControlProperties In ControlProperties
            If TypeOf cp.Control Is BaseEdit Then
                Me.RemoveControlHandler(CType(cp.Control, BaseEdit))
            ElseIf TypeOf cp.Control Is rsBaseEdit Then
                Me.RemoveControlHandler(CType(cp.Control, rsBaseEdit))
            ElseIf TypeOf cp.Control Is RsBtnLookUp Then
                Me.RemoveControlHandler(CType(cp.Control, RsBtnLookUp))
            ElseIf TypeOf cp.Control Is RichEditControl Then
                Me.RemoveControlHandler(CType(cp.Control, RichEditControl))
            End If
        Next
    End Sub
    '
    Public Event ControlEditValueChanged(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Re-raises the event to the host and then refreshes the lookup lists that depend on this
    ''' control. The sender's Tag must hold its ControlProperties entry. Errors are shown to the
    ''' user rather than thrown, because this runs inside a UI event.
    ''' </summary>
    Private Sub Control_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not Initialised Then Exit Sub
        Try
            '
            'use the above event to test for parent/child relationship
            'in the design fill a lookup 
            'only show the parent record controls (parent is set)
            'refresh the list controls for this edit control
            'return here and deal with this within the parent form event instead (btnSupplier_Click or ucSupplier_EditValueChanged)
            'again refresh the list controls
            'if ctrl has a tag that declares it to have dependant lists then call their refresh methods.
            '
            RaiseEvent ControlEditValueChanged(sender, e)
            Dim cp As ControlProperties = CType(CType(sender, Control).Tag, ControlProperties)
            '
            If cp.RefreshAfterValueChangeItems.Count > 0 Then
                For Each _cp As ControlProperties In cp.RefreshAfterValueChangeItems
                    Me.RefreshControlDataSource(_cp, cp)
                Next
            End If
        Catch ex As Exception
            ShowErr(ex)
        End Try

    End Sub
    '
    Public Event ControlValidated(ByVal sender As Object, ByVal e As EventArgs)
    Private Sub Control_Validated(ByVal sender As Object, ByVal e As EventArgs)
        If Not Initialised Then Exit Sub
        Try
            RaiseEvent ControlValidated(sender, e)
            '
        Catch ex As Exception
            ShowErr(ex)
        End Try
    End Sub
    '
    Public Sub RefreshDependantControlDataSources()
        'refresh all control dependant datasources regardless of whether the underlying control value has changed
        'this is required when a formrecordid becomes non-zero from zero and the lookup restricts the displayed values 
        '  based upon the chnages that the object (Upchange) is making to another object
        '---------------------------------------------------------------------------------------------------------------

        For Each cp As ControlProperties In Me.ControlProperties
            If cp.RefreshAfterValueChangeItems.Count > 0 Then
                For Each _cp As ControlProperties In cp.RefreshAfterValueChangeItems
                    Me.RefreshControlDataSource(_cp, cp)
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reloads the list behind a LookUpEdit, using LookUpDataObject when set and
    ''' OldLookUpDataObject otherwise. With no filterCp, the full list is fetched. With one, the
    ''' arguments are built from every control that names cp as a dependant, plus cp's fixed filter
    ''' values, so filterCp only decides whether filtering happens at all.
    ''' </summary>
    Public Sub RefreshControlDataSource(ByVal cp As ControlProperties, ByVal filterCp As ControlProperties)
        If cp.LookUpDataObject IsNot Nothing Then
            If TypeOf cp.Control Is LookUpEdit Then
                Dim dt As DataTable
                If filterCp Is Nothing Then
                    dt = cp.LookUpDataObject.FetchListForComboControl
                Else
                    'if a dependant property (i.e. the rd value is used as a filter on this lookup list)
                    Dim args As IFilterArguments = cp.LookUpDataObject.CreateInstanceOfFilterArguments
                    '
                    For Each cp0 As ControlProperties In ControlProperties
                        For Each depCp As ControlProperties In cp0.RefreshAfterValueChangeItems
                            If depCp.Equals(cp) Then
                                SetFilterArgsValue(args, cp0)
                            End If
                        Next
                    Next
                    For Each fixedVal As FixedFilterValue In cp.FixedFilterValues
                        SetFilterArgsValue(args, fixedVal)
                    Next

                    dt = cp.LookUpDataObject.FetchListForComboControl(args)
                End If
                '
                Generic.ComboBoxBind(cp.Control,
                                     dt,
                                     Constants.addItemIndex.None,
                                     True)
                '
            End If
        ElseIf cp.OldLookUpDataObject IsNot Nothing Then
            If TypeOf cp.Control Is LookUpEdit Then
                Dim dt As DataTable
                If filterCp Is Nothing Then
                    dt = cp.OldLookUpDataObject.FetchListForComboControl
                Else
                    'if a dependant property (i.e. the rd value is used as a filter on this lookup list)
                    Dim args As IFilterArguments = cp.OldLookUpDataObject.CreateInstanceOfFilterArguments
                    '
                    For Each cp0 As ControlProperties In ControlProperties
                        For Each depCp As ControlProperties In cp0.RefreshAfterValueChangeItems
                            If depCp.Equals(cp) Then
                                SetFilterArgsValue(args, cp0)
                            End If
                        Next
                    Next
                    For Each fixedVal As FixedFilterValue In cp.FixedFilterValues
                        SetFilterArgsValue(args, fixedVal)
                    Next

                    dt = cp.OldLookUpDataObject.FetchListForComboControl(args)
                End If
                '
                Generic.ComboBoxBind(cp.Control,
                                     dt,
                                     Constants.addItemIndex.None,
                                     True)
                '
            End If
        End If
    End Sub

    ''' <summary>
    ''' Receives the value chosen on a selection list. Id 0 is ignored. The first control whose
    ''' selectMessageId equals the incoming id gets the message converted to an Integer. A message
    ''' that will not convert is reported through SysArgs rather than thrown.
    ''' </summary>
    Private Sub ObjEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles ObjEvents.evtSendMessage
        If MessageId = 0 Then Exit Sub
        Try
            For Each cp As ControlProperties In Me.ControlProperties
                If cp.selectMessageId = MessageId Then
                    SetControlValue(CType(cp.Control, Control), CInt(Message), False)
                    Exit For
                End If
            Next
        Catch ex As Exception
            SysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The show-all action on a lookup button clears its value.
    ''' </summary>
    Private Sub LookUpAllClick(ByVal sender As Object, ByVal e As EventArgs)
        CType(sender, RsBtnLookUp).EditValue = Nothing
    End Sub

    ''' <summary>
    ''' Marks the find request as handled and resolves typed text into a value. It filters by every
    ''' non-empty, non-ignored control value plus the control's FindMember set to the typed text.
    ''' Exactly one matching row sets the value to that row's first column. Zero rows or several
    ''' rows clear the value.
    ''' </summary>
    Private Sub LookUpFind(ByVal sender As Object, ByVal e As LookUpFindEventArgs)
        e.Handled = True
        Dim ctrl As RsBtnLookUp = CType(sender, RsBtnLookUp)
        Dim args As IFilterArguments = ctrl.DataObject.CreateInstanceOfFilterArguments
        '
        Dim newValue As Object
        For Each cp As ControlProperties In Me.ControlProperties
            newValue = Me.GetControlValue(cp.Control)
            If newValue Is Nothing OrElse newValue.Equals(cp.IgnoreValue) Then
                Continue For
            End If
            Try
                ' A control with no matching filter property is skipped silently, so unrelated
                ' form fields do not stop the search.
                args.SetProperty(cp.PropertyName, newValue, New Object() {"="})
            Catch
            End Try
        Next
        '
        'attach all of the input controls to the list
        'add the lookup member to the filter arguments
        Try
            args.SetProperty(ctrl.FindMember, ctrl.TxFind.Text, New Object() {"="})
        Catch
        End Try
        '
        'retrieve the arguments from the input controls
        'fetch the lookup data object for this control
        'fetch the list of values
        Dim dt As DataTable = ctrl.DataObject.FetchListForComboControl(args)
        If dt.Rows.Count = 1 Then
            ctrl.EditValue = dt.Rows(0)(0)
        Else
            ctrl.EditValue = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Opens a selection list for a lookup button and records a fresh message id on its entry,
    ''' which evtSendMessage later matches when a value comes back. The list type is resolved by
    ''' name in the visual assembly. For assembly Vis and data object type Part, it tries
    ''' Vis.PartListControl first and then Vis.PartList. If neither exists, it falls back to the
    ''' generic list form.
    ''' </summary>
    Private Sub LookUpHandler(ByVal sender As Object, ByVal e As EventArgs)
        Try

            Dim cp As ControlProperties = CType(CType(sender, Control).Tag, ControlProperties)
            cp.selectMessageId = ObjEvents.RequestMessageID()
            '
            Dim sType As String
            sType = String.Format("{0}.{1}ListControl", _VisualAsm.GetName.Name, cp.LookUpDataObject.GetType.Name)
            Dim lType As Type = _VisualAsm.GetType(sType)
            If lType Is Nothing Then
                'default to the old form
                sType = String.Format("{0}.{1}List", _VisualAsm.GetName.Name, cp.LookUpDataObject.GetType.Name)
                lType = _VisualAsm.GetType(sType)
                If lType IsNot Nothing Then
                    'test whether the listform has properties that can assist in the defaultvalue settings
                    Dim args() As Object = {SysArgs}
                    Dim obj = Activator.CreateInstance(lType, args)
                    If TypeOf obj Is BaseForms.BaseListForm Then
                        Dim lf As BaseForms.BaseListForm = CType(obj, BaseForms.BaseListForm)
                        lf.OpenFormForSelection(cp.selectMessageId)

                        'add the filter property arguments to the list object as there is no 
                        Dim val As Object
                        For Each _cp As ControlProperties In Me.ControlProperties
                            val = Me.GetControlValue(_cp.Control)
                            If val Is Nothing Then
                                Continue For
                            End If
                            If val.Equals(_cp.IgnoreValue) Then
                                Continue For
                            End If
                            Try
                                lf.SetPropertyValue(_cp.PropertyName, val)
                            Catch
                            End Try
                        Next
                        '
                    End If
                Else 'connect the list object properties in the listcontrol to the object properties in the ui
                    'create the listform
                    '
                    Dim lc As GenericListControl = Generic.ShowListForm(_VisualAsm, cp.LookUpDataObject, IGenericListControl.ListFormModeIndex.SelectMode, cp.selectMessageId, Nothing).GenericListControl
                    '
                    'turn off autorefresh and the bind the controls
                    If Me.ControlProperties.Count > 0 Then
                        ' IsLoading suppresses automatic refreshes while the filter values are
                        ' pushed in, so the grid is reloaded once by GridRefresh rather than once
                        ' per value.
                        lc.IsLoading = True
                        Dim newValue As Object
                        For Each _cp As ControlProperties In Me.ControlProperties
                            newValue = Me.GetControlValue(_cp.Control)
                            If newValue Is Nothing Then
                                Continue For
                            End If
                            If newValue.Equals(_cp.IgnoreValue) Then
                                Continue For
                            End If
                            lc.SetControlValueByPropertyName(_cp.PropertyName, newValue)
                        Next
                        lc.IsLoading = False
                        lc.GridRefresh()
                    End If
                    '
                End If
            Else
                ' A dedicated list control exists; it is created with no constructor arguments. It
                ' is then set up as a bare list, filtered by the current form values, and hosted
                ' in a generic list form switched to select mode.
                Dim args() As Object = {}
                'search for the listform that has this object 
                Dim lc As GenericListControl = CType(Activator.CreateInstance(lType, args), GenericListControl)
                '
                With lc
                    '
                    'set all of the surrounding docking properties invisible,only list to be shown within this list
                    .LeftPanelVisible = False
                    .BottomPanelVisible = False
                    .GroupByPanelVisible = False
                    'initialise the controls
                    .Init(Me.DataObject.SysArgs)
                    '
                    'add the filter property arguments to the list object as there is no 
                    Dim newValue As Object
                    For Each _cp As ControlProperties In Me.ControlProperties
                        newValue = Me.GetControlValue(_cp.Control)
                        If newValue Is Nothing Then
                            Continue For
                        End If
                        If newValue.Equals(_cp.IgnoreValue) Then
                            Continue For
                        End If
                        Try
                            .SetPropertyValue(_cp.PropertyName, newValue)
                        Catch
                        End Try
                    Next
                    '
                End With
                Dim listf As New GenericListForm(lc) With {
                    .Name = String.Format("{0}List", CType(lc.DataObject, Object).GetType.Name)
                }
                listf.OpenForm(False, 0)
                listf.Mode = IGenericListControl.ListFormModeIndex.SelectMode
                ' Passing the message id to the list control ties its selection back to this
                ' surface's lookup control.
                lc.SelectMessageId = cp.selectMessageId
            End If
        Catch ex As Exception
            ShowErr(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Detaches from the data object's messages and from every control's events, so a closed
    ''' surface neither receives selections nor re-raises edits.
    ''' </summary>
    Public Sub Close()
        ObjEvents = Nothing
        RemoveHandlers()
    End Sub
    '
    Private Sub ShowErr(ByVal ex As Exception)
        ' Reports an error to the user with this surface as the source; event handlers use this
        ' instead of throwing.
        Helpers.MessageBoxHelper.MessageBoxShowErr(ex, Me)
    End Sub

End Class
End Namespace
