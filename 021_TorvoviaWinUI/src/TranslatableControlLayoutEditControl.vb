' Binds one TranslatableControl record to a set of edit controls so it can be viewed and edited.
' SetUIData copies the record's fields into the controls through string and Boolean wrapper
' properties. GetUIData copies the control values back onto the same record. The record is held in
' the inherited DataObject slot and exposed as BusinessObject, so Init or that property must be
' set before either copy runs. Each EditValueChanged handler sets IsDirty. Two values with no
' visible control, the concurrency timestamp and the creation time, are kept in private fields
' between the two copies.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Every data property here reads its value from an edit control rather than a backing field,
''' except ConcurTimeStamp and CreatedDateTime. Those two have no control, so they live in the
''' fields below.
''' </summary>
Public Class TranslatableControlLayoutEditControl
    ''' <summary>
    ''' RadPropertyKey takes three arguments: the same bracketed name every time, a field name, and
    ''' a third name. On properties the third name is the edit control that holds the value; on
    ''' these two fields it just repeats the field name.
    ''' </summary>
    <RadPropertyKey("[Core].[TranslatableControl]", "ConcurTimeStamp", "ConcurTimeStamp"),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Private _wConcurTimeStamp As Byte()           ' time stamp for concurrency checks
    <RadPropertyKey("[Core].[TranslatableControl]", "CreatedDateTime", "CreatedDateTime"),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Private _dteCreatedDateTime As Date                ' Alternate key to return last add new on Save New

    ''' <summary>
    ''' TryCast gives Nothing when DataObject is empty or holds some other type, so callers must
    ''' check for Nothing rather than catch a cast error.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject As TranslatableControl
        Get
            Return TryCast(Me.DataObject, TranslatableControl)
        End Get
        Set(value As TranslatableControl)
            Me.DataObject = value
        End Set
    End Property

    ''' <summary>
    ''' RecordId can be Nothing, so 0 doubles as "no record". Setting Id to 0 stores 0 in RecordId,
    ''' and reading it back still gives 0, so the two states cannot be told apart through this
    ''' property.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Id As Integer
        Get
            If Me.RecordId Is Nothing Then
                Return 0                    ' special value used to specify no record id selected.
            Else
                Return CInt(Me.RecordId)
            End If
        End Get
        Set(value As Integer)
            Me.RecordId = value
        End Set
    End Property

    ''' <summary>
    ''' The string properties below all follow this pattern: the getter converts the control's
    ''' EditValue with CStr, and the setter writes into the control. The field value therefore
    ''' exists only in the control between SetUIData and GetUIData.
    ''' </summary>
    <RadPropertyKey("[Core].[TranslatableControl]", "ControlType", "TxtControlType"),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ControlType As String
        Get
            ' If EditValue holds something CStr cannot convert, the exception is swallowed and an
            ' empty string is returned instead.
            Try
                Return CStr(Me.TxtControlType.EditValue)
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(value As String)
            ' Set the Edit control's value
            If String.IsNullOrEmpty(value) Then
                ' Nothing and empty input are both written as an empty string, so the control
                ' never receives Nothing from this setter.
                Me.TxtControlType.EditValue = ""
            Else
                Me.TxtControlType.EditValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same get and set rules as ControlType, backed by TxtChildControlsProperty.
    ''' </summary>
    <RadPropertyKey("[Core].[TranslatableControl]", "ChildControlsProperty", "TxtChildControlsProperty"),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ChildControlsProperty As String
        Get
            Try
                Return CStr(Me.TxtChildControlsProperty.EditValue)
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(value As String)
            ' Set the Edit control's value
            If String.IsNullOrEmpty(value) Then
                Me.TxtChildControlsProperty.EditValue = ""
            Else
                Me.TxtChildControlsProperty.EditValue = value
            End If
        End Set
    End Property

    <RadPropertyKey("[Core].[TranslatableControl]", "TextProperty", "TxtTextProperty"),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TextProperty As String
        Get
            Try
                Return CStr(Me.TxtTextProperty.EditValue)
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(value As String)
            ' Set the Edit control's value
            If String.IsNullOrEmpty(value) Then
                Me.TxtTextProperty.EditValue = ""
            Else
                Me.TxtTextProperty.EditValue = value
            End If
        End Set
    End Property

    <RadPropertyKey("[Core].[TranslatableControl]", "EnabledProperty", "TxtEnabledProperty"),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property EnabledProperty As String
        Get
            Try
                Return CStr(Me.TxtEnabledProperty.EditValue)
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(value As String)
            ' Set the Edit control's value
            If String.IsNullOrEmpty(value) Then
                Me.TxtEnabledProperty.EditValue = ""
            Else
                Me.TxtEnabledProperty.EditValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the other text properties, backed by TxtVisibleProperty.
    ''' </summary>
    <RadPropertyKey("[Core].[TranslatableControl]", "VisibleProperty", "TxtVisibleProperty"),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property VisibleProperty As String
        Get
            Try
                Return CStr(Me.TxtVisibleProperty.EditValue)
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(value As String)
            ' Set the Edit control's value
            If String.IsNullOrEmpty(value) Then
                Me.TxtVisibleProperty.EditValue = ""
            Else
                Me.TxtVisibleProperty.EditValue = value
            End If
        End Set
    End Property

    <RadPropertyKey("[Core].[TranslatableControl]", "KeyValueMember", "TxtKeyValueMember"),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property KeyValueMember As String
        Get
            Try
                Return CStr(Me.TxtKeyValueMember.EditValue)
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(value As String)
            ' Set the Edit control's value
            If String.IsNullOrEmpty(value) Then
                Me.TxtKeyValueMember.EditValue = ""
            Else
                Me.TxtKeyValueMember.EditValue = value
            End If
        End Set
    End Property

    <RadPropertyKey("[Core].[TranslatableControl]", "NameProperty", "TxtNameProperty"),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property NameProperty As String
        Get
            Try
                Return CStr(Me.TxtNameProperty.EditValue)
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(value As String)
            ' Set the Edit control's value
            If String.IsNullOrEmpty(value) Then
                Me.TxtNameProperty.EditValue = ""
            Else
                Me.TxtNameProperty.EditValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the string properties, this has no Try guard or normalisation because Checked is
    ''' already a Boolean.
    ''' </summary>
    <RadPropertyKey("[Core].[TranslatableControl]", "IsUserControl", "ChkIsUserControl"),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property IsUserControl As Boolean
        Get
            Return Me.ChkIsUserControl.Checked
        End Get
        Set(value As Boolean)
            Me.ChkIsUserControl.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Assignment stores the array reference, not a copy. The array read from the record in
    ''' SetUIData is therefore the same one handed back in GetUIData unless something replaces it in
    ''' between.
    ''' </summary>
    Public Property ConcurTimeStamp As Byte()
        Get
            Return Me._wConcurTimeStamp
        End Get
        Set(value As Byte())
            Me._wConcurTimeStamp = value
        End Set
    End Property
    ''' <summary>
    ''' SetUIData fills this from the record, but GetUIData never writes it back. Editing it here
    ''' has no effect on the record.
    ''' </summary>
    Public Property CreatedDateTime As Date
        Get
            Return Me._dteCreatedDateTime
        End Get
        Set(value As Date)
            Me._dteCreatedDateTime = value
        End Set
    End Property

    ''' <summary>
    ''' This overload only narrows the parameter type to TranslatableControl; all setup is done by
    ''' the base Init.
    ''' </summary>
    Public Overloads Sub Init(businessObject As TranslatableControl)
        ' let our base class do the setup.
        MyBase.Init(businessObject)
    End Sub

    ''' <summary>
    ''' Adds nothing to the base Close.
    ''' </summary>
    Public Overrides Sub Close()

        MyBase.Close()

    End Sub

    ''' <summary>
    ''' There are no list controls to load for this record type, so the body is empty.
    ''' </summary>
    Public Sub LoadListControls()
    End Sub

    ''' <summary>
    ''' This throws if BusinessObject is Nothing, because the first assignment dereferences it. Any
    ''' conversion quirks of the getters carry into the record; for example, a control whose value
    ''' cannot be converted saves as an empty string.
    ''' </summary>
    Public Overrides Sub GetUIData()                ' save current UI values into our object.
        Dim mobjBusiness As TranslatableControl = Me.BusinessObject

        mobjBusiness.ControlType = Me.ControlType
        mobjBusiness.ChildControlsProperty = Me.ChildControlsProperty
        mobjBusiness.TextProperty = Me.TextProperty
        mobjBusiness.EnabledProperty = Me.EnabledProperty
        mobjBusiness.VisibleProperty = Me.VisibleProperty
        mobjBusiness.KeyValueMember = Me.KeyValueMember
        mobjBusiness.NameProperty = Me.NameProperty
        mobjBusiness.IsUserControl = Me.IsUserControl
        ' The timestamp goes back unchanged, so the record carries the value it was loaded with.
        ' CreatedDateTime is deliberately not in this list.
        mobjBusiness.ConcurTimeStamp = Me.ConcurTimeStamp
    End Sub

    ''' <summary>
    ''' This is the mirror of GetUIData, plus CreatedDateTime. Null or empty strings on the record
    ''' arrive in the controls as empty strings, because the property setters normalise them.
    ''' </summary>
    Public Overrides Sub SetUIData()                                   ' fill the UI controls with our current object values

        With Me.BusinessObject
            Me.ControlType = .ControlType
            Me.ChildControlsProperty = .ChildControlsProperty
            Me.TextProperty = .TextProperty
            Me.EnabledProperty = .EnabledProperty
            Me.VisibleProperty = .VisibleProperty
            Me.KeyValueMember = .KeyValueMember
            Me.NameProperty = .NameProperty
            Me.IsUserControl = .IsUserControl
            Me.ConcurTimeStamp = .ConcurTimeStamp
            ' Only the private field is filled here; no control shows this value.
            Me.CreatedDateTime = .CreatedDateTime
        End With

    End Sub


#Region "Record Navigation and Persistance Event Handlers"
    ''' <summary>
    ''' The three record hooks below have empty bodies and do not call MyBase, so this class adds no
    ''' work after a new record, an open or a save.
    ''' </summary>
    Public Overrides Sub AfterAddNew()

    End Sub

    Public Overrides Sub AfterOpenRecord()

    End Sub

    Public Overrides Sub AfterSaveRecord()

    End Sub
#End Region

#Region "Data Control Event Handlers"
    ''' <summary>
    ''' Any change to the control's edit value marks the record dirty; the handler does not compare
    ''' the new value with the old one.
    ''' </summary>
    Private Sub TxtControlType_EditValueChanged(sender As Object, e As EventArgs) Handles TxtControlType.EditValueChanged
        Try
            Me.IsDirty = True            ' Mark the data source as having been changed.

        Catch ex As Exception
            ' Errors are reported in a message box with the control that raised them, instead of
            ' escaping the event handler.
            MessageBoxShowErr(ex, sender)
        End Try
    End Sub
    Private Sub TxtControlType_Validated(sender As Object, e As EventArgs)
        UiHasErrors()
    End Sub

    Private Sub TxtChildControlsProperty_EditValueChanged(sender As Object, e As EventArgs) Handles TxtChildControlsProperty.EditValueChanged
        Try
            Me.IsDirty = True            ' Mark the data source as having been changed.

        Catch ex As Exception
            MessageBoxShowErr(ex, sender)
        End Try
    End Sub
    Private Sub TxtChildControlsProperty_Validated(sender As Object, e As EventArgs)
        UiHasErrors()
    End Sub

    Private Sub TxtTextProperty_EditValueChanged(sender As Object, e As EventArgs) Handles TxtTextProperty.EditValueChanged
        Try
            Me.IsDirty = True            ' Mark the data source as having been changed.

        Catch ex As Exception
            MessageBoxShowErr(ex, sender)
        End Try
    End Sub
    Private Sub TxtTextProperty_Validated(sender As Object, e As EventArgs)
        UiHasErrors()
    End Sub

    Private Sub TxtEnabledProperty_EditValueChanged(sender As Object, e As EventArgs) Handles TxtEnabledProperty.EditValueChanged
        Try
            Me.IsDirty = True            ' Mark the data source as having been changed.

        Catch ex As Exception
            MessageBoxShowErr(ex, sender)
        End Try
    End Sub
    Private Sub TxtEnabledProperty_Validated(sender As Object, e As EventArgs)
        UiHasErrors()
    End Sub

    Private Sub TxtVisibleProperty_EditValueChanged(sender As Object, e As EventArgs) Handles TxtVisibleProperty.EditValueChanged
        Try
            Me.IsDirty = True            ' Mark the data source as having been changed.

        Catch ex As Exception
            MessageBoxShowErr(ex, sender)
        End Try
    End Sub
    Private Sub TxtVisibleProperty_Validated(sender As Object, e As EventArgs)
        UiHasErrors()
    End Sub

    Private Sub TxtKeyValueMember_EditValueChanged(sender As Object, e As EventArgs) Handles TxtKeyValueMember.EditValueChanged
        Try
            Me.IsDirty = True            ' Mark the data source as having been changed.

        Catch ex As Exception
            MessageBoxShowErr(ex, sender)
        End Try
    End Sub
    Private Sub TxtKeyValueMember_Validated(sender As Object, e As EventArgs)
        UiHasErrors()
    End Sub

    Private Sub TxtNameProperty_EditValueChanged(sender As Object, e As EventArgs) Handles TxtNameProperty.EditValueChanged
        Try
            Me.IsDirty = True            ' Mark the data source as having been changed.

        Catch ex As Exception
            MessageBoxShowErr(ex, sender)
        End Try
    End Sub
    Private Sub TxtNameProperty_Validated(sender As Object, e As EventArgs)
        UiHasErrors()
    End Sub

    ''' <summary>
    ''' The checkbox uses the same EditValueChanged path as the text editors, so toggling it sets
    ''' IsDirty just as typing does.
    ''' </summary>
    Private Sub ChkIsUserControl_EditValueChanged(sender As Object, e As EventArgs) Handles ChkIsUserControl.EditValueChanged
        Try
            Me.IsDirty = True            ' Mark the data source as having been changed.

        Catch ex As Exception
            MessageBoxShowErr(ex, sender)
        End Try
    End Sub
    Private Sub ChkIsUserControl_Validated(sender As Object, e As EventArgs)
        UiHasErrors()
    End Sub
#End Region


End Class
