' Binds a ComputerRegistry record to a set of editor controls. Each text property wraps one editor
' and maps null or empty text to "". SetUIData copies the record into the editors and the two
' stored fields. GetUIData copies the editors back into the record. Any edit sets IsDirty, and
' leaving an editor calls UiHasErrors. Both copy methods need DataObject to hold a
' ComputerRegistry, because BusinessObject returns Nothing otherwise.
Imports Torvovia.Core

Imports Torvovia.Interfaces
Public Class ComputerRegistryLayoutEditControl
    Inherits RsBaseLayoutEditControl

#Region "Class Level"

    ''' <summary>
    ''' SetUIData fills this field from the record, but GetUIData never copies it back, so changing
    ''' it here has no effect on the record.
    ''' </summary>
    <RadPropertyKey("[Core].[ComputerRegistry]", "CreatedDateTime", "CreatedDateTime"),
System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Private _dteCreatedDateTime As Date

    ''' <summary>
    ''' The stamp is loaded by SetUIData and handed back unchanged by GetUIData, so the record
    ''' carries the same stamp it was opened with.
    ''' </summary>
    <RadPropertyKey("[Core].[ComputerRegistry]", "ConcurTimeStamp", "ConcurTimeStamp"),
System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Private _wConcurTimeStamp As Byte()

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Typed view over the untyped DataObject held by the base class. Setting it replaces
    ''' DataObject directly.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject As ComputerRegistry
        Get
            ' TypeOf...Is is False for Nothing, so an empty DataObject also yields Nothing rather
            ' than an exception.
            If TypeOf Me.DataObject Is ComputerRegistry Then
                Return Me.DataObject
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As ComputerRegistry)
            Me.DataObject = Value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Id As Integer
        Get
            ' A RecordId of Nothing reads as 0. Any other value is converted to Integer on return.
            If Me.RecordId Is Nothing Then
                Return 0
            Else
                Return Me.RecordId
            End If
        End Get
        Set(ByVal Value As Integer)
            Me.RecordId = Value
        End Set
    End Property

    <RadPropertyKey("[Core].[ComputerRegistry]", "ComputerName", "TxtComputerName"),
System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ComputerName() As String
        Get
            ' Any exception while reading or converting EditValue falls back to "", so callers
            ' never see a failure from this getter.
            Try
                Return Me.TxtComputerName.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            ' Both Nothing and "" are stored as "", so this setter never puts Nothing into the
            ' editor.
            If String.IsNullOrEmpty(Value) Then
                Me.TxtComputerName.EditValue = ""
            Else
                Me.TxtComputerName.EditValue = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same read-fallback and empty-normalising rules as ComputerName.
    ''' </summary>
    <RadPropertyKey("[Core].[ComputerRegistry]", "BranchName", "TxtBranchName"),
System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property BranchName() As String
        Get
            Try
                Return Me.TxtBranchName.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then
                Me.TxtBranchName.EditValue = ""
            Else
                Me.TxtBranchName.EditValue = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules as ComputerName, applied to the key-name editor.
    ''' </summary>
    <RadPropertyKey("[Core].[ComputerRegistry]", "KeyName", "TxtKeyName"),
System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property KeyName() As String
        Get
            Try
                Return Me.TxtKeyName.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then
                Me.TxtKeyName.EditValue = ""
            Else
                Me.TxtKeyName.EditValue = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules as ComputerName, applied to the key-value editor.
    ''' </summary>
    <RadPropertyKey("[Core].[ComputerRegistry]", "KeyValue", "TxtKeyValue"),
System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property KeyValue() As String
        Get
            Try
                Return Me.TxtKeyValue.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then
                Me.TxtKeyValue.EditValue = ""
            Else
                Me.TxtKeyValue.EditValue = Value
            End If
        End Set
    End Property

    <RadPropertyKey("[Core].[ComputerRegistry]", "XMLValue", "MEdtXmlValue"),
System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property XmlValue() As String
        Get
            Try
                ' The displayed Text is checked before EditValue is read. Len returns 0 for
                ' Nothing as well as "", so an empty editor returns "" whatever EditValue holds.
                If Len(MEdtXmlValue.Text) = 0 Then
                    Return ""
                Else
                    Return Me.MEdtXmlValue.EditValue
                End If
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then
                Me.MEdtXmlValue.EditValue = ""
            Else
                Me.MEdtXmlValue.EditValue = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain accessor over the field. The only writer in this class is SetUIData.
    ''' </summary>
    Public Property CreatedDateTime As Date
        Get
            Return _dteCreatedDateTime
        End Get
        Set(ByVal Value As Date)
            _dteCreatedDateTime = Value
        End Set
    End Property

    Public Property ConcurTimeStamp As Byte()
        Get
            Return _wConcurTimeStamp
        End Get
        Set(ByVal Value As Byte())
            _wConcurTimeStamp = Value
        End Set
    End Property

#End Region

#Region "Manager"

    ''' <summary>
    ''' Typed overload that passes the record straight to the base Init, so callers cannot supply
    ''' another record type through it.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As ComputerRegistry)
        MyBase.Init(businessObject)
    End Sub

    Public Overrides Sub [Close]()
        MyBase.Close()
    End Sub

    Public Sub LoadListControls()
    End Sub

#End Region

#Region "Manager Members"

    ''' <summary>
    ''' Copies every editor back into the record, plus the loaded concurrency stamp. CreatedDateTime
    ''' is left out, so the record keeps its own creation time.
    ''' </summary>
    Public Overrides Sub GetUIData()
        With Me.BusinessObject
            .ComputerName = Me.ComputerName
            .BranchName = Me.BranchName
            .KeyName = Me.KeyName
            .KeyValue = Me.KeyValue
            .XMLValue = Me.XmlValue
            ' The stamp comes from the field, not from an editor, and is returned exactly as
            ' SetUIData stored it.
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
    End Sub

    ''' <summary>
    ''' Reverse of GetUIData: it also pulls CreatedDateTime, which is the only way that field is
    ''' ever filled. Nothing or empty strings from the record arrive in the editors as "".
    ''' </summary>
    Public Overrides Sub SetUIData()
        With Me.BusinessObject
            Me.ComputerName = .ComputerName
            Me.BranchName = .BranchName
            Me.KeyName = .KeyName
            Me.KeyValue = .KeyValue
            Me.XmlValue = .XMLValue
            Me.CreatedDateTime = .CreatedDateTime
            Me.ConcurTimeStamp = .ConcurTimeStamp
        End With
    End Sub

    Public Overrides Sub AfterAddNew()

    End Sub

    Public Overrides Sub AfterOpenRecord()

    End Sub

    Public Overrides Sub AfterSaveRecord()
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Any change to the editor marks the control dirty. An exception raised while doing so is
    ''' shown through MessageBoxShowErr with the editor as sender, instead of propagating to the
    ''' event source.
    ''' </summary>
    Private Sub TxtComputerName_EditValueChanged(sender As Object, e As EventArgs) Handles TxtComputerName.EditValueChanged
        Try
            Me.IsDirty = True
        Catch ex As Exception
            MessageBoxShowErr(ex, sender)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the UI error check after focus leaves the editor. The check's result is not used here.
    ''' </summary>
    Private Sub TxtComputerName_Validated(sender As Object, e As EventArgs) Handles TxtComputerName.Validated
        Me.UiHasErrors()
    End Sub

    ''' <summary>
    ''' Same dirty-marking pattern as the computer-name editor.
    ''' </summary>
    Private Sub TxtBranchName_EditValueChanged(sender As Object, e As EventArgs) Handles TxtBranchName.EditValueChanged
        Try
            Me.IsDirty = True
        Catch ex As Exception
            MessageBoxShowErr(ex, sender)
        End Try
    End Sub

    Private Sub TxtBranchName_Validated(sender As Object, e As EventArgs) Handles TxtBranchName.Validated
        Me.UiHasErrors()
    End Sub


    ''' <summary>
    ''' Same dirty-marking pattern, applied to the key-name editor.
    ''' </summary>
    Private Sub TxtKeyName_EditValueChanged(sender As Object, e As EventArgs) Handles TxtKeyName.EditValueChanged
        Try
            Me.IsDirty = True
        Catch ex As Exception
            MessageBoxShowErr(ex, sender)
        End Try
    End Sub

    Private Sub TxtKeyName_Validated(sender As Object, e As EventArgs) Handles TxtKeyName.Validated
        Me.UiHasErrors()
    End Sub


    ''' <summary>
    ''' Same dirty-marking pattern, applied to the key-value editor.
    ''' </summary>
    Private Sub TxtKeyValue_EditValueChanged(sender As Object, e As EventArgs) Handles TxtKeyValue.EditValueChanged
        Try
            Me.IsDirty = True
        Catch ex As Exception
            MessageBoxShowErr(ex, sender)
        End Try
    End Sub

    Private Sub TxtKeyValue_Validated(sender As Object, e As EventArgs) Handles TxtKeyValue.Validated
        Me.UiHasErrors()
    End Sub


    ''' <summary>
    ''' Edits to the XML editor also set IsDirty, with the same error reporting as the text editors.
    ''' </summary>
    Private Sub MEdtXmlValue_EditValueChanged(sender As Object, e As EventArgs) Handles MEdtXmlValue.EditValueChanged
        Try
            Me.IsDirty = True
        Catch ex As Exception
            MessageBoxShowErr(ex, sender)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the XML editor triggers the same UI error check as the other editors.
    ''' </summary>
    Private Sub MEdtXmlValue_Validated(sender As Object, e As EventArgs) Handles MEdtXmlValue.Validated
        Me.UiHasErrors()
    End Sub

#End Region

End Class
