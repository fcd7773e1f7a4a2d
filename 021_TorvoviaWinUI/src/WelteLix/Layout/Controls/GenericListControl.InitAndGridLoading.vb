' Binds a DevExpress grid to a data object and lets a host form read the focused and selected row
' ids, export the rows to CSV, and run actions that the data object defines from the context menu.
' Either public Init overload stores the data object, validates the system arguments through
' Init(SysArgs), and then runs InitCommon, which builds the filter surface and the extra context
' menus. The grid is not filled at that point. The host must call GridRefresh, which fetches data
' through DataObject.FetchList using the surface's filter arguments and HideDeleted, then rebuilds
' and formats the columns. The Initialised flag guards the read methods, IsLoading blocks
' refreshes during setup, and the surface methods need the GenericSurface that InitCommon creates.
Imports System.Text
Imports System.ComponentModel
Imports System.Reflection
Imports DevExpress.Data
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout
Imports Torvovia.Interfaces.WelteLix
Imports Torvovia.Interfaces
Imports DS = DevExpress.Utils

Namespace WelteLix.Layout.Controls
Partial Class GenericListControl
    Inherits GenericBaseUserControl
    Implements IGenericListControl


#Region "Declarations"

#End Region

#Region "Initialise"

    ''' <summary>
    ''' Both public Init overloads call this after DataObjectInit, so the DataObject check passes
    ''' there. SysArgs is stored before it is checked, so a null argument still overwrites the field
    ''' before the exception. Initialised becomes True only when both checks pass, and CurrentId,
    ''' CurrentIds, CurrentDataRow, RowCount and FindRowById return empty results until it does.
    ''' </summary>
    Public Overridable Sub Init(SysArgs As ISystemArguments)

        Me.SysArgs = SysArgs

        If SysArgs Is Nothing Then
            Throw New ArgumentException("SysArgs not set on Init")
        ElseIf DataObject Is Nothing Then
            Throw New ArgumentException(String.Format("Data Object Not Set for {0}", Me.ToString))
        End If

        ' SendMessage forwards through this reference, so it relies on Init having run.
        objObjectEvents = SysArgs.ObjectEvents
        Initialised = True
    End Sub

    ''' <summary>
    ''' The visual assembly is taken from the runtime type of the parent form and is later handed to
    ''' the generic surface. The order is needed: DataObjectInit must come first so Init(SysArgs)
    ''' finds DataObject set, and InitCommon comes last because its menu loading requires SysArgs.
    ''' </summary>
    Public Overridable Sub Init(parentForm As Object, datObject As IRGDataObject) Implements IGenericListControl.Init
        Me._VisualAsm = Assembly.GetAssembly(parentForm.GetType)

        'set the data object properties
        DataObjectInit(datObject)

        Init(datObject.SysArgs)

        InitCommon()

    End Sub

    ''' <summary>
    ''' Follows the same sequence as the form overload, but the caller supplies the assembly
    ''' directly.
    ''' </summary>
    Public Overridable Sub Init(visualAsm As Assembly, datObject As IRGDataObject) Implements IGenericListControl.Init
        Me._VisualAsm = visualAsm

        'set the data object properties
        DataObjectInit(datObject)

        Init(datObject.SysArgs)

        InitCommon()
    End Sub

    ''' <summary>
    ''' Deleted-row handling is switched on only when Generic.ToWords returns a non-empty name for
    ''' the data object's deleted-date field. In that case an italic row font is prepared and the
    ''' hide-deleted check box is shown; otherwise the font stays unset and the check box is hidden.
    ''' </summary>
    Private Sub DataObjectInit(datObject As IRGDataObject)
        _DataObject = datObject
        _DeletedDateColumnName = Generic.ToWords(datObject.DeletedDateFieldName)
        _UsesDeletedDate = _DeletedDateColumnName.Length > 0

        'setup the row appearance changes for IsDeleted

        If _UsesDeletedDate Then
            With BslGridView.Appearance.Row
                ' Keeps the row font's existing style flags and adds Italic, so a Bold row font
                ' becomes Bold plus Italic.
                _IsDeletedFont = New System.Drawing.Font(.Font, .Font.Style Or System.Drawing.FontStyle.Italic)
            End With
        End If
        ChkHideDeleted.Visible = _UsesDeletedDate

    End Sub

    Public Sub SendMessage(MessageId As Long, Message As String) Implements IGenericListControl.SendMessage
        objObjectEvents.SendMessage(MessageId, Message)
    End Sub

    ''' <summary>
    ''' IsLoading makes any GridRefresh call during setup exit at once, and the Finally block clears
    ''' it even if the surface or menu setup throws. The surface is bound to LcgFilters with the
    ''' ListFilters property group, and its filter arguments are later passed to FetchList.
    ''' </summary>
    Private Sub InitCommon()
        Try
            IsLoading = True

            GricSurface = New GenericSurface
            GricSurface.Init(LcgFilters, Me, DataObject, IRGDataObject.PropertyGroupIndex.ListFilters, VisualAsm)

            ExtraContextMenusLoad()

            '--- NOT AUTOMATICALLY LOADING THE GRID ------------------------------------------------------------------
            '--- CODE in host UserControl.vb should be added to manually trigger the LoadGrid sub when required ------

        Catch ex As Exception
            Throw ex
        Finally
            IsLoading = False
        End Try
    End Sub

#End Region

#Region "RecordEdit"


#End Region

#Region "RecordNew"

    ''' <summary>
    ''' A new record goes through the same edit path as an existing one, with Nothing as the id.
    ''' </summary>
    Public Sub RecordNew()
        RecordEdit(Nothing)
    End Sub

#End Region

#Region "Current Data"

    ''' <summary>
    ''' The getter returns Nothing before Init or after an exception. It returns 0 when the focused
    ''' handle is negative, which the grid uses for group rows and for no focus. Otherwise it
    ''' returns the first column of the focused DataRow, which is the id column that
    ''' LoadGridDataSource hides but keeps. The setter searches that same first column and moves
    ''' focus only when LocateByValue finds a row, since Integer.MinValue means no match.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CurrentId() As Object Implements IGenericListControl.CurrentId
        Get
            If Not Initialised Then Return Nothing

            Try

                With BslGridView
                    If .FocusedRowHandle < 0 Then
                        Return 0
                    Else
                        Return .GetDataRow(.FocusedRowHandle).Item(0)
                    End If
                End With

            Catch ex As Exception
                ShowEx(MethodBase.GetCurrentMethod.Name, ex)
                Return Nothing
            End Try

        End Get
        Set(ByVal value As Object)
            Try

                With BslGridView
                    If .Columns.Count = 0 Then Exit Property

                    Dim Row As Integer = .LocateByValue(0, .Columns(0), value)
                    If Row <> Integer.MinValue Then .FocusedRowHandle = Row
                End With

            Catch ex As Exception
                ShowEx(MethodBase.GetCurrentMethod.Name, ex)
            End Try
        End Set
    End Property

    'Return string of the unique table ids of the selected rows separated by semicolons eg 1;4;17
    Public Function CurrentIdsAsString() As String Implements IGenericListControl.CurrentIdsAsString
        If Not Initialised Then Return String.Empty

        Dim Ids As New StringBuilder
        ' Each id is converted to Integer by the loop variable, and ";" goes only between entries.
        ' For example, ids 1, 4 and 17 give "1;4;17", and no selection gives an empty string.
        For Each Id As Integer In CurrentIds()
            If Ids.Length > 0 Then Ids.Append(";")
            Ids.Append(Id)
        Next

        Return Ids.ToString
    End Function

    ''' <summary>
    ''' Reads the first column of each selected row and converts it with CInt. If a conversion or
    ''' lookup throws, the error is shown and the ids gathered before the failure are still
    ''' returned.
    ''' </summary>
    Public Function CurrentIds() As Collection
        Dim Ids As New Collection

        If Not Initialised Then Return Ids

        Dim gv As GridView = BslGridControl.MainView
        Try
            With gv
                If .SelectedRowsCount > 0 Then

                    Dim SelectedRows As Integer() = .GetSelectedRows()

                    For i As Integer = 0 To SelectedRows.Length - 1
                        Ids.Add(CInt(.GetDataRow(SelectedRows(i)).Item(0)))
                    Next
                End If
            End With
            Return Ids

        Catch ex As Exception
            ShowEx(MethodBase.GetCurrentMethod.Name, ex)
            Return Ids
        End Try

    End Function

    ''' <summary>
    ''' Returns the focused row as a DataRow object or nothing otherwise
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CurrentDataRow() As DataRow
        ' Returns Nothing before Init, when no data row is focused, or on any exception, so
        ' callers only need a single null check.
        If Not Initialised Then Return Nothing

        Dim gv As GridView = BslGridControl.MainView
        Try
            With gv
                If .FocusedRowHandle < 0 Then
                    Return Nothing
                Else
                    Return .GetDataRow(.FocusedRowHandle)
                End If
            End With
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Counts rows in the bound source rather than rows shown in the grid, so grid filtering does
    ''' not change the result. For a DataSet only the first table is counted.
    ''' </summary>
    Public Function RowCount() As Integer
        If Not Initialised Then Return 0
        If BslGridControl.DataSource Is Nothing Then Return 0

        With BslGridControl
            If TypeOf .DataSource Is DataTable Then
                Return DirectCast(.DataSource, DataTable).Rows.Count
            ElseIf TypeOf .DataSource Is DataSet Then
                Return DirectCast(.DataSource, DataSet).Tables(0).Rows.Count
            End If
        End With

        'not yet implemented for other datasource types
        Return 0
    End Function

#End Region

#Region "Grid Functions"

    ''' <summary>
    ''' Suggests a Data folder beside the nearest "bin" ancestor of the executable. If there is no
    ''' such ancestor, the executable's own folder is kept. Cancelling the dialog skips the export,
    ''' and the grid's DefaultView is what gets exported.
    ''' </summary>
    Public Overridable Sub DevGridExport()

        Dim dlgSave As New SaveFileDialog
        Dim CurDir As String = IO.Path.GetDirectoryName(Application.ExecutablePath.ToString)
        ' The nearest folder named "bin" in any casing is found and its sibling "Data" folder is
        ' suggested, e.g. C:\App\bin\Debug becomes C:\App\Data.
        Dim BinDir As IO.DirectoryInfo = New IO.DirectoryInfo(CurDir)
        Do While BinDir IsNot Nothing AndAlso Not String.Equals(BinDir.Name, "bin", StringComparison.OrdinalIgnoreCase)
            BinDir = BinDir.Parent
        Loop
        If BinDir IsNot Nothing AndAlso BinDir.Parent IsNot Nothing Then CurDir = IO.Path.Combine(BinDir.Parent.FullName, "Data")

        Try
            With dlgSave
                .Filter = "Comma Separated Value files (*.csv)|*.csv"
                .FileName = "Export.csv"
                .InitialDirectory = CurDir
                .OverwritePrompt = True

                If .ShowDialog <> DialogResult.Cancel Then
                    GridExport(BslGridControl.DefaultView, .FileName)
                End If
            End With
        Catch ex2 As Exception
            ShowErrMsg(MethodBase.GetCurrentMethod.Name, ex2.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the contents of the passed gridview to the passed filename
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GridExport(ByRef view As GridView, szFileName As String) As String
        Dim lrow As Integer
        Dim szCSV As String
        Dim szData As String
        Dim szText As String
        Dim column As GridColumn
        Dim columns(view.Columns.Count - 1) As GridColumn

        'check to ensure there are records to export
        If view.RowCount = 0 Then
            Return ""
        End If

        'Build CSV string of fields in order

        '-- fields
        szCSV = ""
        'traverse data columns excluding invisible generic system group columns
        For Each column In view.Columns
            ' A VisibleIndex of -1 marks hidden columns, such as the id column hidden during
            ' loading. The header and each data line both walk Columns in the same collection
            ' order, so their fields line up.
            If column.VisibleIndex <> -1 Then
                columns(column.VisibleIndex) = column
                szCSV = szCSV & column.Caption
                szCSV = szCSV & ","
            End If
        Next

        'strip off final , and add cr
        If szCSV.EndsWith(",") Then szCSV = szCSV.Substring(0, szCSV.Length - 1)
        szCSV = szCSV & vbCrLf

        ' GetNextVisibleRow(-1) yields the first visible index, and Integer.MinValue ends the
        ' walk. Each visible index is turned into a row handle before its cell text is read.
        lrow = view.GetNextVisibleRow(-1)
        Do While lrow <> Integer.MinValue
            szData = ""

            'traverse visible columns
            For Each column In view.Columns
                If column.VisibleIndex <> -1 Then
                    If Len(szData) > 0 Then
                        szData = szData & ","
                    End If
                    szText = view.GetRowCellDisplayText(view.GetVisibleRowHandle(lrow), column)
                    ' A value containing a comma, a double quote or a line break is wrapped in
                    ' double quotes so it stays one field, e.g. 1,234.50 becomes "1,234.50"; inner
                    ' quotes are doubled.
                    If szText.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) > -1 Then
                        szData &= """" & szText.Replace("""", """""") & """"
                    Else
                        szData &= szText
                    End If
                    szText = ""
                End If
            Next

            'add cr and build string
            szCSV = szCSV & szData & vbCrLf

            lrow = view.GetNextVisibleRow(lrow)
        Loop

        'write string to file
        Try
            ' The file is created or replaced without asking again, because the save dialog
            ' already asked about overwriting. Choosing Yes passes the path to Process.Start to
            ' open it.
            Dim fil As IO.StreamWriter = IO.File.CreateText(szFileName)
            fil.Write(szCSV)
            fil.Close()
            If MsgBox("Would you like to open the file", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Process.Start(szFileName)
            Else
                MsgBox("Export saved as: " & szFileName)
            End If
        Catch ex As Exception
            MsgBox("Export Failed: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return szCSV
    End Function

#End Region

#Region "GenericSurface"

    ''' <summary>
    ''' These four surface wrappers throw ApplicationException when InitCommon has not created the
    ''' surface yet.
    ''' </summary>
    Public Function GetControlValueByPropertyName(ByVal propertyName As String) As Object Implements IGenericListControl.GetControlValueByPropertyName
        If GricSurface Is Nothing Then
            Throw New ApplicationException("Generic Surface Not set.")
        Else
            Return GricSurface.GetControlValueByPropertyName(propertyName)
        End If
    End Function

    Public Sub SetControlValueByPropertyName(ByVal propertyName As String, ByVal value As Object) Implements IGenericListControl.SetControlValueByPropertyName
        If GricSurface Is Nothing Then
            Throw New ApplicationException("Generic Surface Not set.")
        Else
            GricSurface.SetControlValue(propertyName, value)
        End If
    End Sub

    Public Sub SetControlValueByPropertyName(ByVal propertyName As String, ByVal value As Object, ByVal isReadOnly As Boolean) Implements IGenericListControl.SetControlValueByPropertyName
        If GricSurface Is Nothing Then
            Throw New ApplicationException("Generic Surface Not set.")
        Else
            GricSurface.SetControlValue(propertyName, value, isReadOnly)
        End If
    End Sub

    Public Sub RefreshDependantControlDataSources()
        If GricSurface Is Nothing Then
            Throw New ApplicationException("Generic Surface Not set.")
        Else
            GricSurface.RefreshDependantControlDataSources()
        End If
    End Sub

#End Region

#Region "Extra Menus"

    ''' <summary>
    ''' Adds UI defined menus to the grid context menu
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub ExtraContextMenusLoad()
        ' InitCommon calls this only after Init(SysArgs) has stored the arguments. The base
        ' version loads only the data object's UI action menus; overrides can add more.
        If SysArgs Is Nothing Then
            Throw New NotImplementedException(String.Format("_SysArgs is not initialized for {0}.", Me.GetType.ToString))
        End If

        UIActionMenusLoad()
    End Sub

    ''' <summary>
    ''' An empty overridable counterpart to ExtraContextMenusLoad.
    ''' </summary>
    Public Overridable Sub ExtraContextMenusUnload()
    End Sub


#End Region

#Region "LoadGrid"

    Public Sub GridClear() Implements IGenericListControl.GridClear
        ' Only hides the grid and keeps its data source; LoadGridDataSource shows it again on the
        ' next successful load.
        BslGridControl.Visible = False
    End Sub

    Public Sub GridRefresh() Implements IGenericListControl.GridRefresh
        ' Exits during InitCommon or while the control is initializing. GridLoading is cleared
        ' before RestoreTemporaryLayout runs, and again in Finally on failure. Errors are shown
        ' rather than thrown, so the type data, selection criteria and button states are
        ' recalculated even after a failed load.
        If IsLoading Or IsInitializing() Then Exit Sub

        Try
            GridLoading = True

            LoadGridDataSource()

            GridLoading = False

            '--- Restore grid layout
            RestoreTemporaryLayout()
        Catch ex As Exception
            ShowErrMsg("Grid Refresh", ex.ToString)
        Finally
            GridLoading = False
        End Try

        ObjectTypeDataInit()

        SelectionCriteriaCalc()
        ButtonEnableStatesRefresh()

    End Sub

    ''' <summary>
    ''' The check box holds the value, and it is read at each refresh and passed to FetchList.
    ''' </summary>
    <DefaultValue(True)>
    Public Property HideDeleted As Boolean
        Get
            Return ChkHideDeleted.Checked
        End Get
        Set(value As Boolean)
            ChkHideDeleted.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Clearing DataSource before setting DataMember keeps the member from being applied to the
    ''' previous source. A DataSet binds its first table through DataMember and turns on
    ''' master-detail when it has more tables. Any other result is cast to DataTable, and a failed
    ''' cast propagates to GridRefresh's error handler.
    ''' </summary>
    Private Sub LoadGridDataSource()
        If DataObject Is Nothing Then Exit Sub

        Try

            'get the data and cross reference the ranking criteria items
            Dim GridData As Object = DataObject.FetchList(GricSurface.GetFilterArguments, String.Empty, HideDeleted)
            Dim dtb As DataTable

            With BslGridControl
                .DataSource = Nothing

                If TypeOf GridData Is DataSet Then
                    With DirectCast(GridData, DataSet)
                        dtb = .Tables(0)
                        MasterDetailEnabled = .Tables.Count > 1
                    End With
                    .DataMember = dtb.TableName
                Else
                    dtb = DirectCast(GridData, DataTable)
                    .DataMember = String.Empty
                    MasterDetailEnabled = False
                End If

                .DataSource = GridData
            End With

            With BslGridView
                ' Columns are rebuilt on every load so they match whatever table was returned this
                ' time.
                .Columns.Clear()
                .PopulateColumns(dtb)

                If .Columns.Count > 0 Then
                    ' The id column is hidden only for a DataTable source whose first grid column
                    ' matches its first table column. A VisibleIndex of -1 keeps the column in
                    ' Columns, so CurrentId and CurrentIds can still read Columns(0) and Item(0).
                    If TypeOf GridData Is DataTable Then
                        Dim dtb2 As DataTable = DirectCast(GridData, DataTable)
                        If BslGridView.Columns.Item(0).FieldName = dtb2.Columns(0).ColumnName Then
                            'hide the columns containing the id of the row
                            BslGridView.Columns.Item(0).VisibleIndex = -1
                        End If
                    End If

                    'hide the concurrency field column
                    Dim column As GridColumn
                    For Each column In .Columns
                        ' Only the first column whose field name starts with "Concur" is hidden,
                        ' because the loop stops there.
                        If column.FieldName.StartsWith("Concur") Then
                            column.Visible = False
                            Exit For
                        End If
                    Next

                    For Each dtbColumn As DataColumn In dtb.Columns
                        'apply format to column
                        If dtbColumn.ExtendedProperties.ContainsKey("UIHint") Then
                            ' The column's UIHint extended property picks the editor, and
                            ' unrecognised hints are ignored. ColorEdit stores colours as
                            ' integers. DateTimeEdit displays values with the general "g"
                            ' date-time mask. PictureEdit stretches images in rows that grow to
                            ' fit, with the column capped at 100 pixels wide.
                            Select Case dtbColumn.ExtendedProperties("UIHint").ToString
                                Case "ColorEdit"
                                    Dim txtEdit As New RepositoryItemColorEdit
                                    txtEdit.StoreColorAsInteger = True
                                    .Columns(dtbColumn.ColumnName).ColumnEdit = txtEdit
                                Case "DateTimeEdit"
                                    Dim datEdit As New RepositoryItemDateEdit
                                    With CType(datEdit, RepositoryItemTextEdit)
                                        .Mask.EditMask = "g"
                                        .Mask.UseMaskAsDisplayFormat = True
                                    End With
                                    .Columns(dtbColumn.ColumnName).ColumnEdit = datEdit
                                Case "PictureEdit"
                                    Dim PictureEdit As New RepositoryItemPictureEdit
                                    PictureEdit.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
                                    PictureEdit.CustomHeight = 108
                                    BslGridView.OptionsView.RowAutoHeight = True ' Ensures that row height is automatically adjusted to picture size

                                    ' Assign columns to picture edit repository items. 
                                    .Columns(dtbColumn.ColumnName).MaxWidth = 100
                                    .Columns(dtbColumn.ColumnName).ColumnEdit = PictureEdit


                            End Select
                        End If

                        'for numeric cell format strings pass an extra parameter containing the display format eg. "N2"
                        NumericDisplayDataApplyToColumn(BslGridView, dtbColumn)

                        'if the data source column is a readonly then do not allow the user to edit and change the display value
                        If dtbColumn.ReadOnly AndAlso dtbColumn.ColumnMapping <> MappingType.Hidden Then
                            .Columns(dtbColumn.ColumnName).OptionsColumn.AllowEdit = False
                        End If
                    Next

                    ' Runs after the formats are applied so the column widths fit the formatted
                    ' text.
                    .BestFitColumns()
                End If
            End With

            BslGridControl.Visible = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The NumericDisplayData property has the form "Format|Function". For example, "N2|Sum" shows
    ''' cells as "#,##0.00" and adds a footer Sum formatted "{0:N2}". An unknown format code leaves
    ''' the column's format as it was, but a following Sum is still applied.
    ''' </summary>
    Private Sub NumericDisplayDataApplyToColumn(gv As GridView, datColumn As DataColumn)
        ' Set the display format of the applicable columns to users locale
        ' by default except where the DataFormat Extended Property is set to a specific 
        ' Specific Display Format N2 eg
        ' If the only string passed in on the numeric display data field is N0 or N2 
        ' then treat the column as a Sum column as below
        ' The default display format when a column is changed to a SumSummary to 'Sum'
        ' appears to be N4?????

        If Not datColumn.ExtendedProperties.ContainsKey("NumericDisplayData") Then Return

        ' A value without "|" gives a single-element array, so only the format part is used.
        Dim strArr() As String = Split(datColumn.ExtendedProperties("NumericDisplayData").ToString, "|")
        ' The grid column is looked up by the data column's name, which is its field name.
        Dim c As GridColumn = gv.Columns(datColumn.ColumnName)

        Select Case strArr(0)
            Case "N0"
                c.DisplayFormat.FormatType = DS.FormatType.Numeric
                c.DisplayFormat.FormatString = "n0"
                c.SummaryItem.DisplayFormat = "{0:N0}"
            Case "N2"
                c.DisplayFormat.FormatType = DS.FormatType.Numeric
                c.DisplayFormat.FormatString = "#,##0.00"
                c.SummaryItem.DisplayFormat = "{0:N2}"
            Case "N3"
                c.DisplayFormat.FormatType = DS.FormatType.Numeric
                c.DisplayFormat.FormatString = "#,##0.000"
                c.SummaryItem.DisplayFormat = "{0:N3}"
        End Select

        If strArr.Length > 1 Then
            Dim strFunc As String = strArr(1)
            Select Case strFunc
                Case "Sum"
                    ' The summary targets the column's own field, so the Sum totals that column's
                    ' values; "Sum" is the only function recognised.
                    c.SummaryItem.FieldName = c.FieldName
                    c.SummaryItem.SummaryType = SummaryItemType.Sum
            End Select
        End If
    End Sub


#End Region

#Region "UI Action Menu"

    ''' <summary>
    ''' search the dataobject for defined extra menu items and add them to the context menu
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub UIActionMenusLoad()

        ' Adds a separator and one item per action. Each item is named "Mnu" plus the action's Key
        ' and carries the action in its Tag so the click handler can recover it. The items are
        ' also kept in UiActionToolStripMenuItems so UIActionMenusUnLoad can remove them. With no
        ' actions nothing is added and that list is left as it was.
        Dim uaList As List(Of UIAction) = DataObject.GetUIActions()
        If uaList.Count = 0 Then Exit Sub

        'add the menu separator to the context menu to separate the list actions from the UI defined actions
        Dim MnuActionsSeparator As New ToolStripSeparator
        MnuActionsSeparator.Name = "MnuActionsSeparator"
        BslContextMenuStrip.Items.Add(MnuActionsSeparator)

        'add the UI Actions menu items to the context menu
        UiActionToolStripMenuItems = New List(Of ToolStripMenuItem)

        Dim uaMenuItem As ToolStripMenuItem
        For Each ua As UIAction In uaList
            uaMenuItem = New ToolStripMenuItem(ua.Caption, Nothing, AddressOf UIActionMenu_Click)
            uaMenuItem.Name = String.Format("Mnu{0}", ua.Key)
            uaMenuItem.Tag = ua
            UiActionToolStripMenuItems.Add(uaMenuItem)
            BslContextMenuStrip.Items.Add(uaMenuItem)
        Next
    End Sub

    ''' <summary>
    ''' The same UIAction object is reused on every click, so Sender and Ids are reset each time.
    ''' SingleSelect adds CurrentId, while MultiSelect adds the whole CurrentIds collection as one
    ''' entry. An edit data object opens an edit with id 0 before the data object processes the
    ''' action. If both messages are set, ErrMsg is shown and InfoMsg is not.
    ''' </summary>
    Private Sub UIActionMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim ua As UIAction = CType(CType(sender, ToolStripMenuItem).Tag, UIAction)
            ua.Sender = Me
            ua.Ids = New List(Of Object)
            Select Case ua.SelectMode
                Case UIAction.SelectModeIndex.SingleSelect : ua.Ids.Add(CurrentId)
                Case UIAction.SelectModeIndex.MultiSelect : ua.Ids.Add(CurrentIds)
            End Select
            If ua.EditDataObject IsNot Nothing Then
                'user will be prompted to create a record or will edit selected record
                ua.EditForm = RecordEditByDataObject(ua.EditDataObject, 0)
            End If
            DataObject.ProcessUIAction(ua)

            'action any Return ErrMsg or InfoMsg text
            If ua.ErrMsg.Length > 0 Then
                ShowErrMsg(ua.ErrMsg)
            ElseIf ua.InfoMsg.Length > 0 Then
                ShowMsg(ua.InfoMsg, ua.Caption)
            End If


        Catch ex As Exception
            ShowErrMsg(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Remove UI Actions from context menu
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub UIActionMenusUnLoad()
        ' The menu items' constructor attached UIActionMenu_Click, so RemoveHandler with the same
        ' address detaches it. The separator is removed by its name. Setting the list to Nothing
        ' makes a second call do nothing.
        If UiActionToolStripMenuItems IsNot Nothing Then
            For Each uaMenuItem As ToolStripMenuItem In UiActionToolStripMenuItems
                RemoveHandler uaMenuItem.Click, AddressOf UIActionMenu_Click
                BslContextMenuStrip.Items.Remove(uaMenuItem)
            Next
            BslContextMenuStrip.Items.RemoveByKey("MnuActionsSeparator")
            UiActionToolStripMenuItems = Nothing
        End If
    End Sub


#End Region

#Region "Visualisation Customisation Properties"

    ''' <summary>
    ''' The getter reads the backing field rather than the grid option, so it stays in step only
    ''' while this setter is the only place that changes the option.
    ''' </summary>
    <DefaultValue(True)>
    Public Property GroupByPanelVisible As Boolean Implements IGenericListControl.GroupByPanelVisible
        Get
            Return _GroupByPanelVisible
        End Get
        Set(value As Boolean)
            _GroupByPanelVisible = value
            BslGridView.OptionsView.ShowGroupPanel = value
        End Set
    End Property

    ''' <summary>
    ''' Turns on multi-row selection in the grid, which is what gives CurrentIds and MultiSelect
    ''' actions more than one row.
    ''' </summary>
    <DefaultValue(False)>
    Public Property AllowMultiSelect As Boolean Implements IGenericListControl.AllowMultiSelect
        Get
            Return _AllowMultiSelect
        End Get
        Set(value As Boolean)
            _AllowMultiSelect = value
            BslGridView.OptionsSelection.MultiSelect = value
        End Set
    End Property

#End Region

#Region "GridFindRowById"
    Public Function FindRowById(Value As Object) As Integer
        Return FindRowById(BslGridControl.MainView, Value)
    End Function

    ''' <summary>
    ''' Moves focus row by row from the first row, comparing the first column with Equals, so an
    ''' Integer 5 does not match a Long 5. BeginUpdate and EndUpdate suppress repainting while focus
    ''' moves. A match returns its 1-based position and leaves focus on it. Without a match the loop
    ''' finishes with newRow equal to RowCount + 1. It returns -1 before Init and 0 for a null view.
    ''' </summary>
    Public Function FindRowById(gv As GridView, Value As Object) As Integer

        If Not Initialised Then Return -1
        If gv Is Nothing Then Return 0

        With gv

            Dim newRow As Integer

            .BeginUpdate()
            .MoveFirst()
            For newRow = 1 To .RowCount
                If .GetDataRow(.FocusedRowHandle).Item(0).Equals(Value) Then Exit For
                .MoveNext()
            Next
            .EndUpdate()

            Return newRow

        End With
    End Function
#End Region

#Region "GridRowRemoveById"
    ''' <summary>
    ''' The source is matched by its exact type name, so a type derived from DataTable or DataSet
    ''' falls to Case Else and nothing is removed. For a DataSet the first table is used, and the
    ''' removal itself is passed to the DataTable overload.
    ''' </summary>
    Public Sub RowRemoveById(value As Object)
        Dim dt As DataTable
        Select Case BslGridControl.DataSource.GetType.Name
            Case "DataTable"
                dt = BslGridControl.DataSource
            Case "DataSet"
                dt = DirectCast(BslGridControl.DataSource, DataSet).Tables(0)
            Case Else
                Exit Sub
        End Select
        RowRemoveById(dt, value)

    End Sub
#End Region

End Class

End Namespace
