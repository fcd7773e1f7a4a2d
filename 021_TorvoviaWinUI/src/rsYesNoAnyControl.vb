Imports System.ComponentModel
Imports Torvovia.Core.Data
Imports Torvovia.Core.Extension

<ToolboxItem(True)> Public Class rsYesNoAnyControl
#Region "Constructors"
    Inherits rsBaseEdit
    Implements ISupportInitialize

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Gets the standard DevExpress LookupEdit control
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property LookUpEdit() As DevExpress.XtraEditors.LookUpEdit
        Get
            Return Me.LookUpEditYesNoAny
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the value selected in the lookupEdit.
    ''' </summary>
    <DefaultValue(YesNoAnyState.Any)> _
    Public Overrides Property EditValue() As Object
        Get
            Return Me.LookUpEditYesNoAny.EditValue
        End Get
        Set(ByVal value As Object)
            Me.LookUpEditYesNoAny.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the YesNoAny state of the control.
    ''' </summary>
    <DefaultValue(YesNoAnyState.Any)> _
    Property YesNoAnyState() As YesNoAnyState
        Get
            ' An empty EditValue (Nothing) converts to the enum's zero value, not to an error.
            Return CType(Me.LookUpEditYesNoAny.EditValue, YesNoAnyState)
        End Get
        Set(ByVal value As YesNoAnyState)
            ' Stores the enum as Integer so it matches the Integer "Value" column used as
            ' ValueMember.
            Me.LookUpEditYesNoAny.EditValue = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the left padding of the edit portion of the control. 
    ''' </summary>
    <DefaultValue(4)> _
    Property LeftPadding() As Integer
        Get
            Return Me.LookUpEditYesNoAny.Padding.Left
        End Get
        Set(ByVal value As Integer)
            With Me.LookUpEditYesNoAny.Padding
                ' Padding is a structure, so changing .Left on the returned copy would have no
                ' effect. A whole new value is assigned instead, e.g. (2,1,3,1) with value 6
                ' becomes (6,1,3,1).
                Me.LookUpEditYesNoAny.Padding = New Padding(value, .Top, .Right, .Bottom)
            End With
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets whether the combobox displays its drop down list and action buttons
    ''' </summary>
    <DefaultValue(False)> _
    Overrides Property [ReadOnly]() As Boolean
        Get
            ' Returns the stored flag, not the editor's own ReadOnly setting.
            Return mReadOnly
        End Get
        Set(ByVal value As Boolean)
            mReadOnly = value
            Me.LookUpEditYesNoAny.Properties.ReadOnly = value
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets the text that can be typed into the lookupEdit to 
    ''' select the displayed value in the lookupEdit list. Not used as the
    ''' list does not include any free text values.
    ''' </summary>
    Overrides Property Text() As String
        Get
            Return Me.LookUpEditYesNoAny.Text
        End Get
        Set(ByVal value As String)
            Me.LookUpEditYesNoAny.Text = value
        End Set
    End Property

#End Region

#Region "Private Members"


    Private mInitializing As Boolean
    Private mReadOnly As Boolean = False

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Shows an error message - including the class name and method name
    ''' </summary>
    Private Sub ShowErr(ByVal message As String)
        ShowErr(message, Nothing)
    End Sub

    ''' <summary>
    ''' Shows an error message and the resulting exception message 
    ''' - including the class name and method name
    ''' </summary>
    Private Sub ShowErr(ByVal message As String, ByVal ex As Exception)
        If ex Is Nothing Then
            MessageBoxShow(message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            MessageBoxShow(message & vbCrLf & ex.Message, message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub


#End Region

#Region "YesNoAny state drop down"
    ''' <summary>
    ''' Handles status changes in the Yes/No/Any drop down. 
    ''' </summary>
    Private Sub CmbYesNoAny_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LookUpEditYesNoAny.EditValueChanged
        ' Changes made between BeginInit and EndInit, such as binding the data source, are not
        ' passed on.
        If mInitializing Then Exit Sub

        Try
            evtEditValueChanged(Me, e)
        Catch ex As Exception
            ' Exceptions thrown by listeners of the change are shown in a message box instead of
            ' reaching the editor.
            MessageBoxShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Gets the datasource used to populate the lookupedit items.
    ''' </summary>
    Private Function GetDataSource() As DataTable
        Dim dt As New DataTable("dtYesNoAny")
        Dim dc As DataColumn = New DataColumn("Value", GetType(Integer))
        dt.Columns.Add(dc)
        dc = New DataColumn("Name", GetType(String))
        dt.Columns.Add(dc)
        ' Rows appear in the order they are added, so "< Any >" is listed first.
        AddNewRow(dt, YesNoAnyState.Any, "< Any >")
        AddNewRow(dt, YesNoAnyState.Yes, "Yes")
        AddNewRow(dt, YesNoAnyState.No, "No")
        Return dt
    End Function


    ''' <summary>
    ''' Appends a new row with the passed data into the passed datatable.
    ''' </summary>
    Private Sub AddNewRow(ByVal datTable As DataTable, ByVal value As YesNoAnyState, ByVal displayName As String)
        Dim dr As DataRow = datTable.NewRow()
        dr(0) = CInt(value)
        dr(1) = displayName
        datTable.Rows.Add(dr)
    End Sub
#End Region

#Region "ISupportInitialize Members"

    ''' <summary>
    ''' Fills and binds the list, and sets mInitializing so EditValueChanged is not raised until
    ''' EndInit clears it. The list is only filled here, so the drop-down stays empty unless
    ''' BeginInit is called.
    ''' </summary>
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        ' Mark as initalising so no value changed events are triggered
        mInitializing = True

        Dim dt As DataTable = GetDataSource()

        ' Bind combo control for values
        With Me.LookUpEditYesNoAny.Properties
            .ValueMember = dt.Columns(0).ColumnName
            .DisplayMember = dt.Columns(1).ColumnName

            .DataSource = dt
            ' Cleared before adding so a repeated BeginInit does not duplicate the column; only
            ' the Name column is listed.
            .Columns.Clear()
            .NullText = String.Empty

            '
            ' Add the list columns.
            '
            .Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt.Columns(.DisplayMember).ColumnName))
            '
            ' Hide the header.
            '
            .ShowHeader = False
            .BestFit()
        End With

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        mInitializing = False
        ' Keeps the current minimum width and takes the height from a default LookUpEdit.
        Me.MinimumSize = New Size(Me.MinimumSize.Width, New DevExpress.XtraEditors.LookUpEdit().CalcMinHeight())
    End Sub

#End Region

End Class
