' Shared helpers for WinForms and DevExpress controls. They bind DataTables and business-object
' lists to combo, list and lookup controls, where column 0 is the value and column 1 is the
' display text, and can insert a placeholder row at index 0. Other helpers read and set
' selections, find grid rows by value, and export reports, charts, pivot grids and grids to a file
' whose type follows the file extension. Grid, dock, nav bar and layout-control layouts are turned
' into strings and restored through StringToStream and StreamToString. Grid layouts can also be
' kept in the user registry or in files under UserLayoutSettingsFolder, whose value is cached in
' mUserLayoutSettingsFolder.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Reflection
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Collections
Imports DevExpress.XtraGrid.Columns
Imports Torvovia.Core
Imports System.IO
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraLayout
Imports DevExpress.XtraEditors.Popup
Imports Torvovia.Interfaces
Imports Dapper
Imports Torvovia.Core.Data
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPivotGrid
Imports DevExpress.XtraEditors.Container
Imports DevExpress.XtraPrinting
Imports DevExpress.Skins
Imports Torvovia.WinUI.Helpers
Imports System.Windows.Forms
Imports DevExpress.XtraCharts
Imports Microsoft.Practices.EnterpriseLibrary.Data

Partial Public Class UIHelper

#Region " Declarations & Constants "

    ''' <summary>
    ''' Default placeholder text used by the shorter ComboBoxBindDataTable and ListBoxBindDataTable
    ''' overloads. It is passed on to NullItemAddToDataTable, which inserts a row only when the text
    ''' is non-empty, so these overloads always get a leading placeholder row.
    ''' </summary>
    Public Const NULL_ITEM_TEXT As String = " < None > "

    ''' <summary>Supported Export Formats for DevExpress Controls and charts (to file) the first format is the default </summary> 
    Public Const DEVEXPRESS_EXPORT_FORMATS As String = "Excel Workbook (*.xlsx)|*.xlsx|Excel 97-2003 Workbook (*.xls)|*.xls|PDF Document (*.pdf)|*.pdf|Plain Text (*.txt)|*.txt|Html File (*.htm)|*.htm;*.html"

    ''' <summary>
    ''' Win32 user32 call used by RestoreFormWindowState to bring a minimized form back to its
    ''' normal size before it is activated.
    ''' </summary>
    Private Declare Function ShowWindow Lib "user32.dll" (ByVal hWnd As System.IntPtr, ByVal Msg As UInteger) As Integer
    ''' <summary>
    ''' Win32 show command that restores a minimized window to its previous size and position.
    ''' </summary>
    Private Const SW_RESTORE As UInteger = 9

#End Region 'Declarations and Constants

#Region " Controls "

    ''' <summary>
    ''' Returns every control in the tree under container, with the container itself included. The
    ''' list is post-order: children come before their parent. For a Form holding a Panel that holds
    ''' a TextBox, the result is TextBox, Panel, Form.
    ''' </summary>
    Public Shared Function ContainedControls(ByVal container As Control) As List(Of Control)
        Dim controlList As New List(Of Control)
        ContainedControlsRecursive(container, controlList)
        Return controlList
    End Function

    Private Shared Sub ContainedControlsRecursive(ByVal container As Control, ByRef list As List(Of Control))
        ' Reflection test for a Controls property; a type without one is added as a leaf and the
        ' recursion stops there.
        If container.GetType().GetProperty("Controls") Is Nothing Then
            list.Add(container)
            Exit Sub
        End If

        For Each ctl As Control In container.Controls
            ContainedControlsRecursive(ctl, list)
        Next

        ' The container is added after the loop, so each parent comes after all of its descendants
        ' in the list.
        list.Add(container)

    End Sub

    ''' <summary>
    ''' A CheckBox returns its Checked state as a Boolean. Any other control returns its Text, so
    ''' callers get either Boolean or String depending on the control type.
    ''' </summary>
    Public Shared Function GetValue(ByVal ctl As Control) As Object

        'Return a value from a control
        If TypeOf (ctl) Is CheckBox Then
            'Return value is boolean: True if Button is checked
            Return (CType(ctl, CheckBox)).Checked
        Else
            'Return value is text: Text property of button labels "Yes", "No", "Cancel"
            Dim properties As PropertyInfo()
            properties = ctl.GetType().GetProperties(BindingFlags.GetProperty)
            Return ctl.Text
        End If
    End Function
#End Region ' Controls

#Region " Office Integration "

    ''' <summary>
    ''' Runs szSelectCommandText as plain SQL text through the Enterprise Library Database, takes
    ''' the first table, and can put a placeholder row in front. It returns a copy of the table.
    ''' Both the combo and list overloads that take a Database rely on this and expect column 0 to
    ''' be the key and column 1 the display text.
    ''' </summary>
    Public Shared Function DataSourceAsDataTableGet(ByRef MyDb As Database, _
                                                ByVal szSelectCommandText As String, _
                                                Optional ByVal szNullItemText As String = "") As System.Data.DataTable

        ' used for both ComboBoxes and ListBoxes 
        Dim dsMyDataSet As System.Data.DataSet
        Dim dtMyDataTable As System.Data.DataTable

        ' Get the data
        dsMyDataSet = MyDb.ExecuteDataSet(System.Data.CommandType.Text, szSelectCommandText)

        ' A Nothing DataSet makes the function return Nothing. The callers then bind a Nothing
        ' DataSource and leave ValueMember and DisplayMember untouched.
        If Not (dsMyDataSet Is Nothing) Then
            ' Get the Table from the DataSet
            dtMyDataTable = dsMyDataSet.Tables(0)

            ' Add the NullItem string and the corresponding id numeric
            NullItemAddToDataTable(dtMyDataTable, szNullItemText)
            ' FROM THE POINT OF VIEW OF IMPROVING SYSTEM PERFORMANCE, I know this isn't great... 
            Return dtMyDataTable.Copy
        Else
            ' Callers treat Nothing as "no data" and skip setting the value and display members.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Inserts a placeholder row at index 0 of MyDataTable, changing the caller's table in place.
    ''' The table needs at least two columns, because column 1 always receives the text. An empty or
    ''' Nothing szNullItemText leaves the table as it is.
    ''' </summary>
    Public Shared Sub NullItemAddToDataTable(ByRef MyDataTable As DataTable, ByVal szNullItemText As String)
        Dim NewRow As DataRow

        ' Len returns 0 for Nothing or an empty string, and VB reads 0 as False, so only non-empty
        ' text adds the row.
        If Len(szNullItemText) Then
            ' add in the null item
            NewRow = MyDataTable.NewRow()

            With NewRow
                ' The key column type is compared by its full type name. A Guid key gets Nothing
                ' instead of 0, because the integer 0 cannot be stored in a Guid column.
                Select Case MyDataTable.Columns(0).DataType.ToString
                    Case "System.Guid"
                        .Item(0) = Nothing
                    Case Else
                        .Item(0) = 0
                End Select
                ' The placeholder text always goes into column 1, which every binder in this class
                ' uses as the DisplayMember when the table has two or more columns.
                .Item(1) = szNullItemText
                If MyDataTable.Columns.Count > 2 Then
                    ' Extra columns get type defaults so the row does not show odd values: Int32
                    ' gets 0, String gets "", DateTime gets Date.MinValue. Columns of any other
                    ' type, such as Decimal or Boolean, are left at the new row's defaults.
                    For i As Integer = 2 To MyDataTable.Columns.Count - 1
                        Select Case MyDataTable.Columns(i).DataType.ToString
                            Case "System.Int32"
                                .Item(i) = 0
                            Case "System.String"
                                .Item(i) = ""
                            Case "System.DateTime"
                                .Item(i) = Date.MinValue
                        End Select
                    Next
                End If
            End With

            ' Inserting at 0 makes the placeholder the first entry of the bound list. Example:
            ' rows (5,"A"),(7,"B") with text " < None > " become (0," < None > "),(5,"A"),(7,"B").
            MyDataTable.Rows.InsertAt(NewRow, 0)

        End If

    End Sub
#End Region 'Office Integration

#Region "Checked List BoxControl CRUDS"

#Region " CheckListBox Value As Integer "

    ''' <summary>
    ''' Packs the check states into an Integer bit mask in which item 0 is the most significant bit
    ''' and the last item is bit 0. Example: three items checked, unchecked, checked build "101",
    ''' which gives 5. Indeterminate counts as 0. The mask fits in an Integer only for up to 31
    ''' items.
    ''' </summary>
    Public Shared Function CheckedListBoxControlValueGet(ByVal Ctrl As DevExpress.XtraEditors.CheckedListBoxControl) As Integer

        CheckedListBoxControlValueGet = 0

        With Ctrl
            ' Each item adds one character, so the string length always equals Items.Count before
            ' it is converted.
            Dim b As System.Text.StringBuilder = New System.Text.StringBuilder
            For i As Integer = 0 To .Items.Count - 1
                If .Items(i).CheckState = CheckState.Checked Then
                    b.Append("1")
                Else
                    b.Append("0")
                End If
            Next

            ' BinaryStringToInteger reads the string from the right, so the last item carries
            ' weight 1, the one before it 2, and so on.
            CheckedListBoxControlValueGet = BinaryStringToInteger(b.ToString)
        End With

    End Function

    ''' <summary>
    ''' Reverse of CheckedListBoxControlValueGet. A value of 0 unchecks everything. Otherwise the
    ''' binary digits are lined up against the items from the left, so 5 with three items gives
    ''' "101", which checks items 0 and 2. A binary form longer than Items.Count has only its first
    ''' Items.Count digits applied.
    ''' </summary>
    Public Shared Sub CheckedListBoxControlValueSet(ByVal Ctrl As DevExpress.XtraEditors.CheckedListBoxControl, ByVal value As Integer)

        With Ctrl
            If value = 0 Then
                For i As Integer = 0 To .Items.Count - 1
                    .Items(i).CheckState = CheckState.Unchecked
                Next
            Else
                ' Convert.ToString with base 2 gives the binary digits with no leading zeros, for
                ' example 5 gives "101".
                Dim newVal As String = Convert.ToString(value, 2)
                ' Left-padding to the item count lines the last binary digit up with the last
                ' item, matching how the getter assigned weights. For example, 1 with four items
                ' becomes "0001".
                newVal = newVal.PadLeft(.Items.Count, "0"c)
                For i As Integer = 0 To .Items.Count - 1
                    If i < newVal.Length Then
                        ' Mid is 1-based, so item i reads character i + 1 of the padded string.
                        If Mid(newVal, i + 1, 1) = "1" Then
                            .Items(i).CheckState = CheckState.Checked
                        Else
                            .Items(i).CheckState = CheckState.Unchecked
                        End If
                    Else
                        .Items(i).CheckState = CheckState.Unchecked
                    End If
                Next
            End If
        End With

    End Sub

    ''' <summary>
    ''' Converts a string of 0 and 1 characters to an Integer, starting from the rightmost character
    ''' with weight 1. Each character is converted to a number, so the input must be digits;
    ''' CheckedListBoxControlValueGet produces only 0 and 1.
    ''' </summary>
    Private Shared Function BinaryStringToInteger(ByVal binaryString As String) As Integer
        Dim intValue As Integer
        Dim i As Integer
        Dim s As Integer
        Dim l As Integer

        l = Len(binaryString)
        ' The For upper bound is read once at the start of the loop. Decrementing l inside the
        ' loop therefore moves the read position one place left each pass without shortening the
        ' loop: for "101", pass 1 reads position 3, pass 2 position 2, pass 3 position 1.
        For i = 1 To l
            s = Mid(binaryString, l, 1)
            l = (l - 1)

            If s <> 0 Then
                ' 2 ^ (i - 1) is the weight of the character read on this pass: 1, 2, 4 and so on.
                ' "101" sums to 1 + 4 = 5.
                intValue = intValue + (2 ^ (i - 1))
            End If

        Next

        BinaryStringToInteger = intValue

    End Function
#End Region

#End Region 'CheckListBoxControl

#Region "ComboBox & Combo Controls - CRUDS"

    ''' <summary>
    ''' Binds with the default NULL_ITEM_TEXT placeholder as the first row.
    ''' </summary>
    Public Shared Sub ComboBoxBindDataTable(ByVal MyDb As Database, ByVal Ctrl As ComboBox, ByVal szSelectCommandText As String)

        ComboBoxBindDataTable(MyDb, Ctrl, szSelectCommandText, False, NULL_ITEM_TEXT)

    End Sub

    ''' <summary>
    ''' Same as the overload above but with caller-supplied placeholder text; an empty string
    ''' suppresses the placeholder row.
    ''' </summary>
    Public Shared Sub ComboBoxBindDataTable(ByVal MyDb As Database, ByVal Ctrl As ComboBox, ByVal szSelectCommandText As String, ByVal szNullItemText As String)

        ComboBoxBindDataTable(MyDb, Ctrl, szSelectCommandText, False, szNullItemText)

    End Sub

    ''' <summary>
    ''' Fetches the combo list from the business object, filtered only when filterArgs is given,
    ''' then hands the DataTable to the DataTable overload, which adds the addItem placeholder and
    ''' configures the lookup columns.
    ''' </summary>
    Public Shared Sub ComboBoxBind(ByVal ctrl As DevExpress.XtraEditors.LookUpEdit, _
                                   ByVal bo As Torvovia.Core.WelteLix.BaseBusinessClass, _
                                   Optional ByVal addItem As Interfaces.Constants.addItemIndex = Constants.addItemIndex.nullItem, _
                                   Optional ByVal filterArgs As IFilterArguments = Nothing)
        Dim datTable As DataTable
        If filterArgs Is Nothing Then
            datTable = bo.FetchListForComboControl()
        Else
            datTable = bo.FetchListForComboControl(filterArgs)
        End If
        ComboBoxBind(ctrl, datTable, addItem)
    End Sub

    ''' <summary>
    ''' Forwards to BindDapperObjectToComboControl. Its own addItem default is nullItem, so callers
    ''' of this overload get a "&lt; None &gt;" entry unless they choose otherwise, while that
    ''' method on its own defaults to selectItem.
    ''' </summary>
    Public Shared Sub ComboBoxBind(ByVal ctrl As DevExpress.XtraEditors.LookUpEdit, _
                                   ByVal bo As IDapperBusinessObject, _
                                   Optional ByVal addItem As Interfaces.Constants.addItemIndex = Constants.addItemIndex.nullItem, _
                                   Optional ByVal filterArgs As IDapperFilterArguments = Nothing)
        UIHelper.BindDapperObjectToComboControl(bo, filterArgs, ctrl, addItem)
    End Sub

    ''' <summary>
    ''' Same steps as the WelteLix overload, for the other BaseBusinessClass.
    ''' </summary>
    Public Shared Sub ComboBoxBind(ByVal ctrl As DevExpress.XtraEditors.LookUpEdit, _
                                   ByVal bo As Torvovia.Core.BaseBusinessClass, _
                                   Optional ByVal addItem As Interfaces.Constants.addItemIndex = Constants.addItemIndex.nullItem, _
                                   Optional ByVal filterArgs As IFilterArguments = Nothing)
        Dim datTable As DataTable
        If filterArgs Is Nothing Then
            datTable = bo.FetchListForComboControl()
        Else
            datTable = bo.FetchListForComboControl(filterArgs)
        End If
        ComboBoxBind(ctrl, datTable, addItem)
    End Sub

    ''' <summary>
    ''' AddItemToDataTable is called first with addItem, so the table already holds its extra row
    ''' before binding. Column 0 becomes the value and column 1 the display; a single-column table
    ''' uses the same column for both. The popup columns are then rebuilt from the table, and the
    ''' key column is hidden whenever there is more than one.
    ''' </summary>
    Public Shared Sub ComboBoxBind(ByVal ctrl As DevExpress.XtraEditors.LookUpEdit, _
                                   ByVal datTable As DataTable, _
                                   Optional ByVal addItem As Interfaces.Constants.addItemIndex = Constants.addItemIndex.nullItem)
        AddItemToDataTable(datTable, addItem)
        With ctrl.Properties
            .DataSource = datTable
            If datTable.Columns.Count = 1 Then
                .ValueMember = datTable.Columns(0).ColumnName
                .DisplayMember = .ValueMember
            Else
                .ValueMember = datTable.Columns(0).ColumnName
                .DisplayMember = datTable.Columns(1).ColumnName
            End If
            ' Clearing discards popup columns from any earlier binding, so a rebind to a table
            ' with different columns does not keep old ones.
            .Columns.Clear()
            .NullText = String.Empty
            ' Columns was just cleared, so this block runs on every call and creates one popup
            ' column per DataColumn, using its caption as the header.
            If .Columns.Count = 0 Then
                For Each datColumn As DataColumn In datTable.Columns
                    .Columns.Add(New LookUpColumnInfo(datColumn.ColumnName, datColumn.Caption))
                Next
            End If
            ' With (Id, Name) the Id column is hidden and no header is shown. With (Id, Name,
            ' Code) the header appears so the two visible columns can be told apart.
            If .Columns.Count > 1 Then
                .Columns(0).Visible = False
                If .Columns.Count > 2 Then
                    .ShowHeader = True
                Else
                    .ShowHeader = False
                End If
            End If
            ' BestFitResizePopup sizes the columns to their content and widens the popup to fit
            ' them.
            .BestFitMode = BestFitMode.BestFitResizePopup
            .BestFit()
        End With
    End Sub


    ''' <summary>
    ''' Adds the condition "DeletedDate &gt;= date OR DeletedDate IS NULL" to the query before
    ''' binding, with NULL_ITEM_TEXT as the placeholder. The query may hold at most one "WHERE".
    ''' Matching is case-sensitive and on raw text, so any "WHERE" substring counts.
    ''' </summary>
    Public Shared Sub ComboBoxBindDataTable(ByVal MyDb As Database, ByVal Ctrl As ComboBox, ByVal szSelectCommandText As String, ByVal dRelevanceDate As Date)
        ' Bind this combo to the DataRelevance Table, with only the current rows for the given date

        Dim Comma As Integer
        Dim whereClausesCount As Integer
        ' Counts "WHERE" occurrences. IndexOf returns -1 once no more are found, which ends the
        ' loop. After each hit the search restarts one character later, so the same occurrence is
        ' not counted twice. A second hit, for example in a subquery, throws
        ' InvalidOperationException.
        While Comma <> -1 And Comma < szSelectCommandText.Length
            Comma = szSelectCommandText.IndexOf("WHERE", Comma)
            If Comma > -1 Then
                whereClausesCount = whereClausesCount + 1
                If whereClausesCount > 1 Then
                    Throw New InvalidOperationException("more than 1 where clauses in szSelectCommandText")
                End If
                Comma = Comma + 1
            End If
        End While

        ' SQLServerClient.DateToSQLDate supplies the text of dRelevanceDate in the statement. Rows
        ' deleted on or after that date, or never deleted, stay in the list.
        Dim relevanceClause As String = "(DeletedDate >= " + SQLServerClient.DateToSQLDate(dRelevanceDate) + " OR DeletedDate IS NULL)"
        ' Position of start of relevance clause:
        Dim startRelevanceClause As Integer
        ' Without a WHERE, the clause must go before GROUP BY or ORDER BY, because WHERE comes
        ' before those clauses in SQL. It goes at the end only when neither is present.
        If Not szSelectCommandText.Contains("WHERE") Then
            ' The leading space keeps " WHERE" apart from the text before it. Example: "SELECT Id,
            ' Name FROM T ORDER BY Name" becomes "SELECT Id, Name FROM T  WHERE(DeletedDate >= d
            ' OR DeletedDate IS NULL)ORDER BY Name".
            relevanceClause = relevanceClause.Insert(0, " WHERE")
            startRelevanceClause = szSelectCommandText.IndexOf("GROUP BY")
            If startRelevanceClause = -1 Then startRelevanceClause = szSelectCommandText.IndexOf("ORDER BY")
            If startRelevanceClause = -1 Then startRelevanceClause = szSelectCommandText.Length
        Else
            ' insert the relevance clause AFTER the first where clause:
            startRelevanceClause = szSelectCommandText.IndexOf("WHERE") + "WHERE".Length
            relevanceClause = relevanceClause & " AND"
        End If

        szSelectCommandText = szSelectCommandText.Insert(startRelevanceClause, relevanceClause)

        ComboBoxBindDataTable(MyDb, Ctrl, szSelectCommandText, False, NULL_ITEM_TEXT)

    End Sub


    Public Shared Sub ComboBoxBindDataTable(ByVal MyDb As Database, ByVal Ctrl As ComboBox, ByVal szSelectCommandText As String, ByVal bColHeadersVisible As Boolean, ByVal szNullItemText As String)
        ' parameter bColHeadersVisible is not used
        Dim MyDataTable As DataTable

        ' The table comes back as a copy with the placeholder already at row 0, or as Nothing when
        ' the query returned no DataSet.
        MyDataTable = DataSourceAsDataTableGet(MyDb, szSelectCommandText, szNullItemText)

        With Ctrl
            .DataSource = MyDataTable
            If Not (MyDataTable Is Nothing) Then
                ' Column 0 becomes the value and column 1 the display, so the query must return at
                ' least two columns.
                .ValueMember = MyDataTable.Columns(0).ColumnName
                .DisplayMember = MyDataTable.Columns(1).ColumnName
            End If
        End With
    End Sub


    ''' <summary>
    ''' Changes the caller's table in place by inserting the placeholder at row 0. The Database
    ''' overloads instead bind a copy.
    ''' </summary>
    Public Shared Sub ComboBoxBindDataTable(ByVal MyDataTable As DataTable, ByVal Ctrl As ComboBox, ByVal szNullItemText As String)

        NullItemAddToDataTable(MyDataTable, szNullItemText)

        With Ctrl
            .DataSource = MyDataTable
            If Not (MyDataTable Is Nothing) Then
                .ValueMember = MyDataTable.Columns(0).ColumnName
                .DisplayMember = MyDataTable.Columns(1).ColumnName
            End If
        End With
    End Sub

   
    ''' <summary>
    ''' Reads column 0 of the selected DataRowView directly, whatever ValueMember is set to. No
    ''' selection returns 0, the same value as the placeholder row added by NullItemAddToDataTable,
    ''' so callers cannot tell the two apart.
    ''' </summary>
    Public Shared Function ComboBoxValueGet(ByVal Ctrl As ComboBox) As Integer

        ComboBoxValueGet = 0

        With Ctrl
            If .SelectedIndex >= 0 Then
                ' MUST pass value member as zero - or else it defaults to first column!!!
                ComboBoxValueGet = CType(CType(.SelectedItem, DataRowView).Row(0), Integer)
            End If
        End With
    End Function

    ''' <summary>
    ''' EditValue is converted to Integer by VB's late conversion. Nothing becomes 0, and a DBNull
    ''' or non-numeric value throws and is caught, so those also yield 0.
    ''' </summary>
    Public Shared Function ComboBoxValueGet(ByVal ctrl As DevExpress.XtraEditors.LookUpEdit) As Integer
        Try
            ComboBoxValueGet = ctrl.EditValue
        Catch
            ComboBoxValueGet = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns defaultValue whenever EditValue cannot be converted to T, for example a DBNull when
    ''' T is Integer.
    ''' </summary>
    Public Shared Function ComboBoxValueGet(Of T)(ByVal ctrl As DevExpress.XtraEditors.LookUpEdit, ByVal defaultValue As T) As T
        Try
            ComboBoxValueGet = CType(ctrl.EditValue, T)
        Catch
            ComboBoxValueGet = defaultValue
        End Try
    End Function

    Public Shared Sub ComboBoxValueSet(Of T)(ByVal ctrl As DevExpress.XtraEditors.LookUpEdit, ByVal value As T)
        ' No check against the data source: a value that matches no row leaves the editor showing
        ' its NullText.
        ctrl.EditValue = value
    End Sub

    ''' <summary>
    ''' Looks up the row behind the current EditValue and returns its ColumnName cell as a String.
    ''' DBNull or a negative key returns "". EditValue must convert to Integer for the sign test,
    ''' and the data source rows must be DataRowView objects.
    ''' </summary>
    Public Shared Function ComboBoxValueGetByColumnName(ByVal Ctrl As DevExpress.XtraEditors.LookUpEdit, _
                                                ByVal ColumnName As String) As String

        Dim v As Object
        With Ctrl
            v = .EditValue
            If IsDBNull(v) Then
                Return ""
            ElseIf CType(v, Integer) < 0 Then
                Return ""
            End If

            ' GetDataSourceRowByKeyValue finds the data-source row whose ValueMember equals v and
            ' returns Nothing when no row matches.
            Dim r As Object = .Properties.GetDataSourceRowByKeyValue(v)
            If r Is Nothing Then
                Return String.Empty
            Else
                ' A DBNull cell cannot be converted to String here, so that column must hold text
                ' for the selected row.
                Return CType(CType(r, System.Data.DataRowView).Row(ColumnName), String)
            End If
        End With
    End Function


    ''' <summary>
    ''' Reads the named column of the selected WinForms combo row, or "" when nothing is selected.
    ''' The items must be DataRowView objects, which holds when the combo is bound to a DataTable.
    ''' </summary>
    Public Shared Function ComboBoxValueGetByColumnName(ByVal Ctrl As ComboBox, ByVal ColumnName As String) As String

        With Ctrl
            If .SelectedIndex < 0 Then
                Return ""
            Else
                Return CType(CType(.SelectedItem, DataRowView).Row(ColumnName), String)
            End If
        End With
    End Function


    ''' <summary>
    ''' Reads column 0 of the selected row as a Guid, for combos bound to Guid-keyed tables. No
    ''' selection gives Guid.Empty.
    ''' </summary>
    Public Shared Function ComboBoxValueGetGUID(ByVal Ctrl As ComboBox) As System.Guid
        Dim GUIDValue As Guid

        With Ctrl
            If .SelectedIndex < 0 Then
                GUIDValue = System.Guid.Empty
            Else
                Return CType(CType(.SelectedItem, DataRowView).Row(0), Guid)
            End If

            Return GUIDValue
        End With
    End Function

    ''' <summary>
    ''' Scans the items in order and selects the first row whose column 0 equals Value. No match
    ''' clears the selection to -1. Every item must hold an integer in column 0. With a placeholder
    ''' bound, Value 0 selects the placeholder row.
    ''' </summary>
    Public Shared Sub ComboBoxValueSet(ByVal Ctrl As ComboBox, ByVal Value As Integer)

        With Ctrl
            Dim i As Integer
            For i = 0 To .Items.Count - 1
                If CType(CType(.Items(i), DataRowView).Row(0), Integer) = Value Then
                    .SelectedIndex = i
                    Exit Sub
                End If
            Next
        End With

        ' If drv is null or record not found
        Ctrl.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Finds the first DataTable row whose ColumnName cell equals Value and sets EditValue to that
    ''' row's ValueMember cell. BeginUpdate and EndUpdate bracket the search. Because Exit Sub
    ''' inside Try still runs Finally, EndUpdate is always paired with BeginUpdate.
    ''' </summary>
    Public Shared Sub ComboBoxValueSetByColumnName(ByVal Ctrl As DevExpress.XtraEditors.LookUpEdit, ByVal ColumnName As String, ByVal Value As String)

        ' this only works if the combo is bound to a data table

        With Ctrl
            Try
                .Properties.BeginUpdate()
                ' Only a DataTable source is searched; any other source falls through and clears
                ' EditValue.
                If TypeOf (Ctrl.Properties.DataSource) Is DataTable Then
                    Dim dt As DataTable = CType(.Properties.DataSource, DataTable)
                    For Each dr As DataRow In dt.Rows
                        If CType(dr(ColumnName), String) = Value Then
                            ' The editor is keyed by ValueMember, so the key of the matching row
                            ' is assigned, not the text that was searched for.
                            .EditValue = dr(Ctrl.Properties.ValueMember)
                            Exit Sub
                        End If
                    Next
                End If
                ' Reached only when no row matched or the source is not a DataTable, so the editor
                ' ends up empty rather than keeping a stale value.
                .EditValue = Nothing
            Catch ex As Exception
                Throw ex
            Finally
                .Properties.EndUpdate()
            End Try
        End With

    End Sub

    ''' <summary>
    ''' Selects the first item whose ColumnName cell equals the integer Value, or clears the
    ''' selection to -1 when none does.
    ''' </summary>
    Public Shared Sub ComboBoxValueSetByColumnName(ByVal Ctrl As ComboBox, ByVal ColumnName As String, ByVal Value As Integer)

        With Ctrl
            Dim i As Integer
            For i = 0 To .Items.Count - 1
                If CType(CType(.Items(i), DataRowView).Row(ColumnName), Integer) = Value Then
                    .SelectedIndex = i
                    Exit Sub
                End If
            Next

        End With

        ' If drv is null or record not found
        Ctrl.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' String version of the column search; the comparison uses VB string equality, which is
    ''' case-sensitive under the default Option Compare Binary.
    ''' </summary>
    Public Shared Sub ComboBoxValueSetByColumnName(ByVal Ctrl As ComboBox, ByVal ColumnName As String, ByVal Value As String)

        With Ctrl
            Dim i As Integer
            For i = 0 To .Items.Count - 1
                If CType(CType(.Items(i), DataRowView).Row(ColumnName), String) = Value Then
                    .SelectedIndex = i
                    Exit Sub

                End If
            Next
        End With
        ' If drv is null or record not found
        Ctrl.SelectedIndex = -1

    End Sub


    ''' <summary>
    ''' Guid version of ComboBoxValueSet; column 0 of every item must hold a Guid. No match clears
    ''' the selection to -1.
    ''' </summary>
    Public Shared Sub ComboBoxValueSetGUID(ByVal Ctrl As ComboBox, ByVal Value As Guid)

        With Ctrl
            Dim i As Integer
            For i = 0 To .Items.Count - 1
                If CType(CType(.Items(i), DataRowView).Row(0), Guid) = Value Then
                    .SelectedIndex = i
                    Exit Sub
                End If
            Next

        End With

        ' If drv is null or record not found
        Ctrl.SelectedIndex = -1

    End Sub


#End Region ' ComboBoxes and order numbers

#Region "ListBox CRUDS"

#Region "ListBox & List Boxes"

    ''' <summary>
    ''' ListBox counterparts of the ComboBox binders. They use the same DataSourceAsDataTableGet
    ''' path and the same column 0 value and column 1 display layout.
    ''' </summary>
    Public Shared Sub ListBoxBindDataTable(ByRef MyDb As Database, ByRef Ctrl As ListBox, ByVal szSelectCommandText As String)

        ListBoxBindDataTable(MyDb, Ctrl, szSelectCommandText, False, NULL_ITEM_TEXT)

    End Sub

    Public Shared Sub ListBoxBindDataTable(ByRef MyDb As Database, ByRef Ctrl As ListBox, ByVal szSelectCommandText As String, ByVal szNullItemText As String)

        ListBoxBindDataTable(MyDb, Ctrl, szSelectCommandText, False, szNullItemText)

    End Sub


    ''' <summary>
    ''' The query must return at least two columns; a Nothing table leaves the members unset.
    ''' </summary>
    Public Shared Sub ListBoxBindDataTable(ByRef MyDb As Database, ByRef Ctrl As ListBox, ByVal szSelectCommandText As String, ByVal bColHeadersVisible As Boolean, ByVal szNullItemText As String)

        Dim MyDataTable As DataTable = DataSourceAsDataTableGet(MyDb, szSelectCommandText, szNullItemText)

        With Ctrl
            .DataSource = MyDataTable
            If Not (MyDataTable Is Nothing) Then
                .ValueMember = MyDataTable.Columns(0).ColumnName
                .DisplayMember = MyDataTable.Columns(1).ColumnName
            End If
        End With

    End Sub

    ''' <summary>
    ''' DataSource is set before the placeholder is inserted. The bound list picks the new row up
    ''' through the table's change notifications. BeginUpdate and EndUpdate hold off repainting
    ''' until both steps are done.
    ''' </summary>
    Public Shared Sub ListBoxBindDataTable(ByRef Ctrl As ListBox, ByVal MyDatatable As DataTable, ByVal szNullItemText As String)

        With Ctrl
            .BeginUpdate()
            .DataSource = MyDatatable
            If Not (MyDatatable Is Nothing) Then
                NullItemAddToDataTable(MyDatatable, szNullItemText)

                .ValueMember = MyDatatable.Columns(0).ColumnName
                .DisplayMember = MyDatatable.Columns(1).ColumnName
            End If
            .EndUpdate()
        End With

    End Sub

    'For Editing a binded list box
   
    Public Shared Function ListBoxValueGet(ByRef Ctrl As ListBox) As Integer

        ' Column 0 of the selected row, or 0 when nothing is selected; the placeholder row also
        ' reads as 0.
        ListBoxValueGet = 0
        With Ctrl
            If .SelectedIndex >= 0 Then
                ' MUST pass value member as zero - or else it defaults to first column!!!
                ListBoxValueGet = CType(CType(.SelectedItem, DataRowView).Row(0), Integer)
            End If
        End With
    End Function


    ''' <summary>
    ''' Returns the named column of the selected row as a String, or "" when nothing is selected.
    ''' </summary>
    Public Shared Function ListBoxValueGetByColumnName(ByRef Ctrl As ListBox, ByVal ColumnName As String) As String

        With Ctrl
            If .SelectedIndex < 0 Then
                Return ""
            Else
                Return CType(CType(.SelectedItem, DataRowView).Row(ColumnName), String)
            End If
        End With
    End Function


    ''' <summary>
    ''' First item whose column 0 equals Value is selected; no match sets SelectedIndex to -1.
    ''' </summary>
    Public Shared Sub ListBoxValueSet(ByRef Ctrl As ListBox, ByVal Value As Integer)

        With Ctrl
            Dim i As Integer
            For i = 0 To .Items.Count - 1
                If CType(CType(.Items(i), DataRowView).Row(0), Integer) = Value Then
                    .SelectedIndex = i
                    Exit Sub
                End If
            Next
        End With
        ' If drv is null or record not found
        Ctrl.SelectedIndex = -1

    End Sub


    ''' <summary>
    ''' Integer search on a named column; no match leaves the list with no selection.
    ''' </summary>
    Public Shared Sub ListBoxValueSetByColumnName(ByRef Ctrl As ListBox, ByVal ColumnName As String, ByVal Value As Integer)

        With Ctrl
            Dim i As Integer
            For i = 0 To .Items.Count - 1
                If CType(CType(.Items(i), DataRowView).Row(ColumnName), Integer) = Value Then
                    .SelectedIndex = i
                    Exit Sub
                End If
            Next
        End With
        ' If drv is null or record not found
        Ctrl.SelectedIndex = -1
    End Sub


    ''' <summary>
    ''' String search on a named column; the first matching row wins.
    ''' </summary>
    Public Shared Sub ListBoxValueSetByColumnName(ByRef Ctrl As ListBox, ByVal ColumnName As String, ByVal Value As String)

        With Ctrl
            Dim i As Integer
            For i = 0 To .Items.Count - 1
                If CType(CType(.Items(i), DataRowView).Row(ColumnName), String) = Value Then
                    .SelectedIndex = i
                    Exit Sub
                End If
            Next
        End With

        ' If drv is null or record not found
        Ctrl.SelectedIndex = -1

    End Sub


    ''' <summary>
    ''' Guid.Empty stands for no selection; otherwise column 0 of the selected row is cast to Guid.
    ''' </summary>
    Public Shared Function ListBoxValueGetGUID(ByRef Ctrl As ListBox) As System.Guid
        Dim GUIDValue As Guid

        With Ctrl
            If .SelectedIndex < 0 Then
                GUIDValue = System.Guid.Empty
            Else
                Return CType(CType(.SelectedItem, DataRowView).Row(0), Guid)
            End If

            Return GUIDValue
        End With

    End Function
    ''' <summary>
    ''' Guid overload of ListBoxValueSet; it selects the first row whose column 0 equals Value, or
    ''' -1 when none does.
    ''' </summary>
    Public Shared Sub ListBoxValueSet(ByRef Ctrl As ListBox, ByVal Value As Guid)

        With Ctrl
            Dim i As Integer
            For i = 0 To .Items.Count - 1
                If CType(CType(.Items(i), DataRowView).Row(0), Guid) = Value Then
                    .SelectedIndex = i
                    Exit Sub
                End If
            Next

        End With

        ' If drv is null or record not found
        Ctrl.SelectedIndex = -1

    End Sub

#End Region 'ListBox & ListBoxes

#Region "ListBoxControl & ListBoxControls"

    ''' <summary>
    ''' An empty sqlText clears the control by binding Nothing. Otherwise the query runs through
    ''' ExecuteDataTable and the result is bound with nullItemText as the optional placeholder.
    ''' </summary>
    Public Shared Sub ListBoxControlBindData(ByRef ctrl As DevExpress.XtraEditors.ListBoxControl _
                            , ByVal sysArgs As ISystemArguments _
                            , ByVal sqlText As String _
                            , ByVal nullItemText As String)

        If sqlText.Length = 0 Then
            ListBoxControlBindDataTable(ctrl, Nothing, nullItemText)
        Else
            Dim datTable As DataTable = ExecuteDataTable(sysArgs, Nothing, sqlText)
            ListBoxControlBindDataTable(ctrl, datTable, nullItemText)
        End If
    End Sub


    ''' <summary>
    ''' DevExpress counterpart of ListBoxBindDataTable. It also accepts a single-column table, in
    ''' which case that column is both value and display.
    ''' </summary>
    Public Shared Sub ListBoxControlBindDataTable(ByRef ctrl As DevExpress.XtraEditors.ListBoxControl, _
                                                    ByVal datTable As DataTable, _
                                                    ByVal nullItemText As String)

        With ctrl
            .BeginUpdate()
            .DataSource = datTable
            If Not (datTable Is Nothing) Then
                NullItemAddToDataTable(datTable, nullItemText)
                .ValueMember = datTable.Columns(0).ColumnName
                If datTable.Columns.Count > 1 Then
                    .DisplayMember = datTable.Columns(1).ColumnName
                Else
                    .DisplayMember = .ValueMember
                End If
            End If
            .EndUpdate()
        End With

    End Sub

    Public Shared Function ListBoxCtrlValueGet(ByVal Ctrl As DevExpress.XtraEditors.ListBoxControl) As Integer
        ' note you must specify textboxvalue(0) for the valuemember as some controls will default to some other 
        ' value if 0 isnt specified (eg rows select!)
        Try
            ' SelectedValue is converted to Integer by late conversion. A Nothing selection
            ' becomes 0, and a value that cannot be converted throws and is caught, also giving 0.
            ListBoxCtrlValueGet = Ctrl.SelectedValue
        Catch e As Exception
            ListBoxCtrlValueGet = 0
        End Try
    End Function


    Public Shared Sub ListBoxCtrlValueSet(ByVal Ctrl As DevExpress.XtraEditors.ListBoxControl, ByVal Value As Integer)
        ' Selects the item whose ValueMember equals Value.
        Ctrl.SelectedValue = Value
    End Sub
#End Region 'ListBoxControl
#End Region 'Control Create Read Update Delete Select

#Region "DevExpress Grid"

#Region "General"

    ''' <summary>
    ''' Dispatches on the concrete view type to a linear scan. Integer.MinValue is returned when the
    ''' view is Nothing, the type is not handled, or no row matches. MinValue is used because 0 and
    ''' small negative numbers are valid row handles.
    ''' </summary>
    Public Shared Function XtraGrid_FindRowHandleByValue(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView, ByVal fieldName As String, ByVal value As Object) As Integer

        If view Is Nothing Then
            Return Integer.MinValue
        Else
            If TypeOf view Is GridView Then
                Return XtraGridView_FindRowHandleByValue(CType(view, DevExpress.XtraGrid.Views.Grid.GridView), fieldName, value)
            ElseIf TypeOf view Is DevExpress.XtraGrid.Views.Card.CardView Then
                Return XtraGridCardView_FindRowHandleByValue(CType(view, DevExpress.XtraGrid.Views.Card.CardView), fieldName, value)
            ElseIf TypeOf view Is DevExpress.XtraGrid.Views.Layout.LayoutView Then
                Return XtraGridLayoutView_FindRowHandleByValue(CType(view, DevExpress.XtraGrid.Views.Layout.LayoutView), fieldName, value)
            ElseIf TypeOf view Is DevExpress.XtraGrid.Views.BandedGrid.BandedGridView Then
                Return XtraGridBandedView_FindRowHandleByValue(CType(view, DevExpress.XtraGrid.Views.BandedGrid.BandedGridView), fieldName, value)
            Else
                Return Integer.MinValue
            End If
        End If

    End Function

    ''' <summary>
    ''' Scans handles 0 to RowCount - 1 and returns the first whose cell Equals value. Equals on
    ''' boxed values checks the type, so an Integer 5 does not match a Long 5. Null cells are
    ''' skipped, so searching for Nothing never matches.
    ''' </summary>
    Private Shared Function XtraGridView_FindRowHandleByValue(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal fieldName As String, ByVal value As Object) As Integer

        If view Is Nothing Then
            Return Integer.MinValue
        Else
            Dim rHandle As Integer = Integer.MinValue

            For iRowHandle As Integer = 0 To view.RowCount - 1 Step 1
                ' The IsNot Nothing test comes first, so Equals is never called on a null cell.
                If view.GetRowCellValue(iRowHandle, fieldName) IsNot Nothing AndAlso view.GetRowCellValue(iRowHandle, fieldName).Equals(value) Then
                    rHandle = iRowHandle
                    Exit For
                End If
            Next

            Return rHandle
        End If

    End Function

    ''' <summary>
    ''' Same first-match scan as the GridView version, for LayoutView.
    ''' </summary>
    Private Shared Function XtraGridLayoutView_FindRowHandleByValue(ByVal view As DevExpress.XtraGrid.Views.Layout.LayoutView, ByVal fieldName As String, ByVal value As Object) As Integer

        If view Is Nothing Then
            Return Integer.MinValue
        Else
            Dim rHandle As Integer = Integer.MinValue

            For iRowHandle As Integer = 0 To view.RowCount - 1 Step 1
                If view.GetRowCellValue(iRowHandle, fieldName) IsNot Nothing AndAlso view.GetRowCellValue(iRowHandle, fieldName).Equals(value) Then
                    rHandle = iRowHandle
                    Exit For
                End If
            Next

            Return rHandle
        End If

    End Function

    ''' <summary>
    ''' Same first-match scan, for CardView.
    ''' </summary>
    Private Shared Function XtraGridCardView_FindRowHandleByValue(ByVal view As DevExpress.XtraGrid.Views.Card.CardView, ByVal fieldName As String, ByVal value As Object) As Integer

        If view Is Nothing Then
            Return Integer.MinValue
        Else
            Dim rHandle As Integer = Integer.MinValue

            For iRowHandle As Integer = 0 To view.RowCount - 1 Step 1
                If view.GetRowCellValue(iRowHandle, fieldName) IsNot Nothing AndAlso view.GetRowCellValue(iRowHandle, fieldName).Equals(value) Then
                    rHandle = iRowHandle
                    Exit For
                End If
            Next

            Return rHandle
        End If

    End Function

    ''' <summary>
    ''' Same first-match scan, for BandedGridView.
    ''' </summary>
    Private Shared Function XtraGridBandedView_FindRowHandleByValue(ByVal view As DevExpress.XtraGrid.Views.BandedGrid.BandedGridView, ByVal fieldName As String, ByVal value As Object) As Integer

        If view Is Nothing Then
            Return Integer.MinValue
        Else
            Dim rHandle As Integer = Integer.MinValue

            For iRowHandle As Integer = 0 To view.RowCount - 1 Step 1
                If view.GetRowCellValue(iRowHandle, fieldName) IsNot Nothing AndAlso view.GetRowCellValue(iRowHandle, fieldName).Equals(value) Then
                    rHandle = iRowHandle
                    Exit For
                End If
            Next

            Return rHandle
        End If

    End Function

    ''' <summary>
    ''' Walks handles upward from 0 and returns the first one that IsDataRow accepts, or
    ''' Integer.MinValue for a Nothing or empty view.
    ''' </summary>
    Public Shared Function XtraGridView_FirstDataRowHandle(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView) As Integer

        If view Is Nothing Then Return Integer.MinValue

        For iRowHandle As Integer = 0 To view.RowCount Step 1

            If view.IsDataRow(iRowHandle) Then
                Return iRowHandle
            End If

        Next

        Return Integer.MinValue

    End Function

    ''' <summary>
    ''' Walks handles down from RowCount to 0. IsValidRowHandle is tested before IsDataRow, and the
    ''' last valid data-row handle is returned, or Integer.MinValue if there is none.
    ''' </summary>
    Public Shared Function XtraGridView_LastDataRowHandle(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView) As Integer

        If view Is Nothing Then Return Integer.MinValue

        For iRowHandle As Integer = view.RowCount To 0 Step -1

            If view.IsValidRowHandle(iRowHandle) Then
                If view.IsDataRow(iRowHandle) Then
                    Return iRowHandle
                End If
            End If

        Next

        Return Integer.MinValue

    End Function

    ''' <summary>
    ''' Empty format string, so the format is picked from the column's data type.
    ''' </summary>
    Public Shared Sub XtraGridViewColumnSummarySet(ByRef xtraGridView As GridView, ByVal columnKey As String)

        XtraGridViewColumnSummarySet(xtraGridView, columnKey, "")

    End Sub




    ''' <summary>
    ''' Formats a column and gives it a Sum footer summary. When formatString is empty, Decimal,
    ''' Double and Single columns get "{0:#,##0.00}" (1234.5 shows as 1,234.50) and other types get
    ''' "{0:#,##0}" (1234 shows as 1,234). columnKey must name an existing column; otherwise
    ''' MyColumn is Nothing and the next member access throws.
    ''' </summary>
    Public Shared Sub XtraGridViewColumnSummarySet(ByRef xtraGridView As GridView, ByVal columnKey As String, ByVal formatString As String)
        Dim MyColumn As GridColumn
        Dim MySummary As DevExpress.XtraGrid.GridSummaryItem

        MyColumn = xtraGridView.Columns(columnKey)

        If Len(formatString) = 0 Then
            ' The type is matched by its short name, so Int32 or Int64 fall to Case Else and show
            ' no decimals.
            Select Case MyColumn.ColumnType.Name
                Case "Decimal", "Double", "Single"
                    formatString = "{0:#,##0.00}"
                Case Else
                    formatString = "{0:#,##0}"
            End Select
        End If

        ' Style
        With MyColumn
            ' Custom FormatType with a composite "{0:...}" string; the same string is reused below
            ' as the summary DisplayFormat, so cells and the footer read alike.
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            .DisplayFormat.FormatString = formatString
            ' Numbers are right-aligned so their digits line up.
            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        End With

        ' Summary
        MySummary = MyColumn.SummaryItem
        ' Changes the column's own SummaryItem. The footer is shown only if the view's ShowFooter
        ' option is on, which is not set here.
        With MySummary

            .FieldName = columnKey
            .SummaryType = DevExpress.Data.SummaryItemType.Sum

            .DisplayFormat = formatString
        End With

    End Sub

    ''' <summary>
    ''' Aligns each visible column by its data type. String columns are aligned Near and every other
    ''' type, including dates and booleans, Far. Hidden columns, with VisibleIndex -1, are skipped.
    ''' </summary>
    Public Shared Sub XtraGridViewSetAllGridColumnAlignsByDataType(ByRef gView As DevExpress.XtraGrid.Views.Grid.GridView)


        With gView
            If .Columns.Count = 0 Then Return

            For Each col As GridColumn In .Columns
                If col.VisibleIndex <> -1 Then
                    Select Case col.ColumnType.Name
                        Case "String"
                            col.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
                            col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
                        Case Else
                            col.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                    End Select
                End If
            Next
        End With

    End Sub

#End Region

#Region "Custom Column Sorting"

    ''' <summary>
    ''' Call this from a CustomColumnSort handler. It applies only to columnFieldName. The grid's
    ''' data source must be a DataView, because rows are read from it by list index. Both values are
    ''' compared as Doubles from Core.Util.AlphaNumericToDouble.
    ''' </summary>
    Public Shared Sub XtraGridViewCustomColumnSortForAlphaNumeric(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnSortEventArgs, ByVal columnFieldName As String)

        If e.Column.FieldName = columnFieldName Then
            Dim view As GridView = CType(sender, GridView)
            ' ListSourceRowIndex1 and ListSourceRowIndex2 index the underlying DataView, not grid
            ' row handles, so the rows are the same whatever the current sort order.
            Dim row1 As DataRowView = TryCast(view.DataSource, DataView)(e.ListSourceRowIndex1)
            Dim row2 As DataRowView = TryCast(view.DataSource, DataView)(e.ListSourceRowIndex2)
            ' Handled = True makes the grid use e.Result instead of its own comparison for this
            ' pair.
            e.Handled = True

            Dim value1 As Double = Core.Util.AlphaNumericToDouble(row1(columnFieldName))
            Dim value2 As Double = Core.Util.AlphaNumericToDouble(row2(columnFieldName))

            ' The result is negative, zero or positive from comparing the two Doubles; for values
            ' 2 and 10 it is negative, so 2 sorts before 10.
            e.Result = System.Collections.Comparer.Default.Compare(value1, value2)
        End If

    End Sub

#End Region

#Region "Export"

    ''' <summary>
    ''' Shows the save dialog and asks to open the file afterwards.
    ''' </summary>
    Public Shared Function ExportDevExpressReport(ByVal report As XtraReport, ByRef errMsg As String) As Boolean
        ' Export a report to a user selected file
        Return ExportDevExpressReport(report, True, errMsg)
    End Function

    ''' <summary>
    ''' Lets the user choose a target file, then exports through the fileName overload. AddExtension
    ''' with DefaultExt appends ".xlsx" when the user types a name without an extension. Cancelling
    ''' returns False and leaves errMsg unchanged.
    ''' </summary>
    Public Shared Function ExportDevExpressReport(ByVal report As XtraReport, ByVal askToOpenFile As Boolean, ByRef errMsg As String) As Boolean
        ' Export a report to a user selected file
        Dim sdlg As New System.Windows.Forms.SaveFileDialog

        With sdlg
            .AddExtension = True
            .DefaultExt = "xlsx" ' NOTE If changing default, change DEVEXPRESS_EXPORT_FORMATS constant above as well
            .Filter = DEVEXPRESS_EXPORT_FORMATS
            .Title = "Export Report As"
            .OverwritePrompt = True
            ' Personal is the user's Documents folder.
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If .ShowDialog = DialogResult.OK Then
                Return ExportDevExpressReport(report, .FileName, askToOpenFile, errMsg)
            Else
                Return False
            End If
        End With

    End Function

    ''' <summary>
    ''' Picks the exporter from the end of the lower-cased path, so "C:\Out\Sales.XLSX" takes the
    ''' xlsx branch. Export exceptions become errMsg plus False. After a successful export the
    ''' method returns True, even if opening the file fails.
    ''' </summary>
    Public Shared Function ExportDevExpressReport(ByVal report As XtraReport, ByVal fileName As String, ByVal askToOpenFile As Boolean, ByRef errMsg As String) As Boolean
        ' Export a report
        If String.IsNullOrEmpty(fileName) Then
            errMsg = "File Name not set."
            Return False
        End If

        Try
            Dim extension As String = fileName.ToLower()
            If extension.EndsWith(".xlsx") Then
                ' Excel
                report.ExportToXlsx(fileName, Nothing)

            ElseIf extension.EndsWith(".xls") Then
                ' Excel
                Dim options As New XlsExportOptions
                ' Stops the XLS exporter from warning when the data goes past the legacy XLS sheet
                ' limits of 256 columns and 65536 rows.
                options.Suppress256ColumnsWarning = True
                options.Suppress65536RowsWarning = True
                report.ExportToXls(fileName, options)

            ElseIf extension.EndsWith(".pdf") Then
                ' PDF
                Dim options As New PdfExportOptions
                ' High JPEG quality is used for images in the PDF. The PDF properties record the
                ' application's product name and the current Windows user name.
                options.ImageQuality = PdfJpegImageQuality.High
                With options.DocumentOptions
                    .Application = System.Windows.Forms.Application.ProductName
                    .Author = Environment.UserName
                End With
                report.ExportToPdf(fileName, options)

            ElseIf extension.EndsWith(".htm") OrElse extension.EndsWith(".html") Then
                ' Html
                report.ExportToHtml(fileName, Nothing)
            ElseIf extension.EndsWith(".txt") Then
                ' Text
                report.ExportToText(fileName, Nothing)
            Else
                ' Extensions outside the handled list are refused before anything is written.
                errMsg = "Unknown file format, please choose a supported file format and try again"
                Return False

            End If
        Catch ex As Exception
            ' The exception is not rethrown; callers learn of the failure only through the False
            ' result and errMsg.
            errMsg = "An Error occurred while trying to export grid data" + vbCrLf + ex.Message
            Return False
        End Try

        ' Ask to open file
        If askToOpenFile AndAlso MessageBoxHelper.MessageBoxShow("Export Complete, do you want to open this file now?", "Export Complete", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                Process.Start(fileName)
            Catch ex As Exception
                ' errMsg is set, yet the method still returns True because the export itself
                ' succeeded, so callers should check the return value rather than errMsg.
                errMsg = "Sorry, unable to open the exported file" + vbCrLf + ex.Message
                MessageBoxHelper.MessageBoxShow(ex.Message, "Error Opening File", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End If

        Return True

    End Function

    ''' <summary>
    ''' Shows the save dialog and asks to open the file afterwards.
    ''' </summary>
    Public Shared Function ExportDevExpressChart(ByVal chart As ChartControl, ByRef errMsg As String) As Boolean
        ' Export a chart to a user selected file
        Return ExportDevExpressChart(chart, True, errMsg)
    End Function

    ''' <summary>
    ''' The dialog defaults to PNG and offers image, Excel, PDF and HTML formats; cancelling returns
    ''' False.
    ''' </summary>
    Public Shared Function ExportDevExpressChart(ByVal chart As ChartControl, ByVal askToOpenFile As Boolean, ByRef errMsg As String) As Boolean
        ' Export a chart to a user selected file
        Dim sdlg As New System.Windows.Forms.SaveFileDialog

        With sdlg
            .AddExtension = True
            .DefaultExt = "png"
            .Filter = "Image PNG|*.png|Image JPEG|*.jpg;*.jpeg|Excel Workbook (*.xlsx)|*.xlsx|Excel 97-2003 Workbook (*.xls)|*.xls|PDF Document (*.pdf)|*.pdf|Html File (*.htm)|*.htm;*.html"
            .Title = "Export Chart As"
            .OverwritePrompt = True
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If .ShowDialog = DialogResult.OK Then
                Return ExportDevExpressChart(chart, .FileName, askToOpenFile, errMsg)
            Else
                Return False
            End If
        End With

    End Function

    ''' <summary>
    ''' Same extension dispatch as the report export, with PNG, JPEG and GIF image output. GIF is
    ''' not offered in the dialog but works when the file name is passed directly. There is no text
    ''' export for charts.
    ''' </summary>
    Public Shared Function ExportDevExpressChart(ByVal chart As ChartControl, ByVal fileName As String, ByVal askToOpenFile As Boolean, ByRef errMsg As String) As Boolean
        ' Export a chart
        If String.IsNullOrEmpty(fileName) Then
            errMsg = "File Name not set."
            Return False
        End If

        Try
            Dim extension As String = fileName.ToLower()
            If extension.EndsWith(".xlsx") Then
                ' Excel
                chart.ExportToXlsx(fileName)
            ElseIf extension.EndsWith(".xls") Then
                ' Excel
                Dim options As New XlsExportOptions
                ' Suppresses the legacy XLS size warnings, as in the report export.
                options.Suppress256ColumnsWarning = True
                options.Suppress65536RowsWarning = True
                chart.ExportToXls(fileName, options)
            ElseIf extension.EndsWith(".png") Then
                ' Image PNG
                chart.ExportToImage(fileName, System.Drawing.Imaging.ImageFormat.Png)
            ElseIf extension.EndsWith(".jpg") OrElse extension.EndsWith(".jpeg") Then
                ' Image JPEG
                chart.ExportToImage(fileName, System.Drawing.Imaging.ImageFormat.Jpeg)
            ElseIf extension.EndsWith(".gif") Then
                ' Image GIF
                chart.ExportToImage(fileName, System.Drawing.Imaging.ImageFormat.Gif)
            ElseIf extension.EndsWith(".pdf") Then
                ' PDF
                Dim options As New PdfExportOptions
                ' PDF output carries the product name and the Windows user name in its properties.
                options.ImageQuality = PdfJpegImageQuality.High
                With options.DocumentOptions
                    .Application = System.Windows.Forms.Application.ProductName
                    .Author = Environment.UserName
                End With
                chart.ExportToPdf(fileName, options)
            ElseIf extension.EndsWith(".htm") OrElse extension.EndsWith(".html") Then
                ' HTML
                chart.ExportToHtml(fileName)
            Else
                errMsg = "Unknown file format, please choose a supported file format and try again"
                Return False

            End If
        Catch ex As Exception
            ' Any exporter failure is reported through errMsg and False.
            errMsg = "An Error occurred while trying to export Chart" + vbCrLf + ex.Message
            Return False
        End Try

        ' Ask to open file
        If askToOpenFile AndAlso MessageBoxHelper.MessageBoxShow("Export Complete, do you want to open this file now?", "Export Complete", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                Process.Start(fileName)
            Catch ex As Exception
                errMsg = "Sorry, unable to open the exported file" + vbCrLf + ex.Message
                MessageBoxHelper.MessageBoxShow(ex.Message, "Error Opening File", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End If

        Return True

    End Function

    ''' <summary>
    ''' Shows the save dialog and asks to open the file afterwards.
    ''' </summary>
    Public Shared Function ExportDevExpressPivotGrid(ByVal pivotGrid As PivotGridControl, ByRef errMsg As String) As Boolean
        ' Export a pivot grid to a user selected file
        Return ExportDevExpressPivotGrid(pivotGrid, True, errMsg)
    End Function

    ''' <summary>
    ''' Uses the shared DEVEXPRESS_EXPORT_FORMATS filter with xlsx as the default extension.
    ''' </summary>
    Public Shared Function ExportDevExpressPivotGrid(ByVal pivotGrid As PivotGridControl, ByVal askToOpenFile As Boolean, ByRef errMsg As String) As Boolean
        ' Export a pivot grid to a user selected file
        Dim sdlg As New System.Windows.Forms.SaveFileDialog

        With sdlg
            .AddExtension = True
            .DefaultExt = "xlsx" ' NOTE If changing default, change DEVEXPRESS_EXPORT_FORMATS constant above as well
            .Filter = DEVEXPRESS_EXPORT_FORMATS
            .Title = "Export Pivot As"
            .OverwritePrompt = True
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If .ShowDialog = DialogResult.OK Then
                Return ExportDevExpressPivotGrid(pivotGrid, .FileName, askToOpenFile, errMsg)
            Else
                Return False
            End If
        End With

    End Function

    ''' <summary>
    ''' Pivot grid export by file extension: xlsx, xls, pdf, htm or html, and txt.
    ''' </summary>
    Public Shared Function ExportDevExpressPivotGrid(ByVal pivotGrid As PivotGridControl, ByVal fileName As String, ByVal askToOpenFile As Boolean, ByRef errMsg As String) As Boolean
        ' Export a pivot grid
        If String.IsNullOrEmpty(fileName) Then
            errMsg = "File Name not set."
            Return False
        End If

        Try
            Dim extension As String = fileName.ToLower()
            If extension.EndsWith(".xlsx") Then
                ' Excel
                pivotGrid.ExportToXlsx(fileName)
            ElseIf extension.EndsWith(".xls") Then
                ' Excel
                Dim options As New XlsExportOptions
                ' Suppresses the legacy XLS size warnings.
                options.Suppress256ColumnsWarning = True
                options.Suppress65536RowsWarning = True
                pivotGrid.ExportToXls(fileName, options)
            ElseIf extension.EndsWith(".pdf") Then
                ' PDF
                Dim options As New PdfExportOptions
                options.ImageQuality = PdfJpegImageQuality.High
                With options.DocumentOptions
                    .Application = System.Windows.Forms.Application.ProductName
                    .Author = Environment.UserName
                End With
                pivotGrid.ExportToPdf(fileName, options)
            ElseIf extension.EndsWith(".htm") OrElse extension.EndsWith(".html") Then
                ' HTML
                pivotGrid.ExportToHtml(fileName)
            ElseIf extension.EndsWith(".txt") Then
                ' Text
                pivotGrid.ExportToText(fileName)
            Else
                errMsg = "Unknown file format, please choose a supported file format and try again"
                Return False

            End If
        Catch ex As Exception
            ' Exporter exceptions are converted to errMsg and a False result.
            errMsg = "An Error occurred while trying to export the Pivot Grid" + vbCrLf + ex.Message
            Return False
        End Try

        ' Ask to open file
        If askToOpenFile AndAlso MessageBoxHelper.MessageBoxShow("Export Complete, do you want to open this file now?", "Export Complete", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                Process.Start(fileName)
            Catch ex As Exception
                errMsg = "Sorry, unable to open the exported file" + vbCrLf + ex.Message
                MessageBoxHelper.MessageBoxShow(ex.Message, "Error Opening File", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End If

        Return True

    End Function

    ''' <summary>
    ''' Shows the save dialog and asks to open the file afterwards.
    ''' </summary>
    Public Shared Function ExportDevexpressGrid(ByVal grid As GridControl, ByRef errMsg As String) As Boolean
        ' Export a grid to a user selected file
        Return ExportDevexpressGrid(grid, True, errMsg)
    End Function

    ''' <summary>
    ''' The dialog offers DEVEXPRESS_EXPORT_FORMATS. CSV and XML are not in that list and are
    ''' reached only through the fileName overloads.
    ''' </summary>
    Public Shared Function ExportDevexpressGrid(ByVal grid As GridControl, ByVal askToOpenFile As Boolean, ByRef errMsg As String) As Boolean
        ' Export a grid to a user selected file
        Dim sdlg As New System.Windows.Forms.SaveFileDialog

        With sdlg
            .AddExtension = True
            .DefaultExt = "xlsx" ' NOTE If changing default, change DEVEXPRESS_EXPORT_FORMATS constant above as well
            .Filter = DEVEXPRESS_EXPORT_FORMATS
            .Title = "Export Grid As"
            .OverwritePrompt = True
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If .ShowDialog = DialogResult.OK Then
                Return ExportDevexpressGrid(grid, .FileName, askToOpenFile, errMsg)
            Else
                Return False
            End If
        End With

    End Function

    ''' <summary>
    ''' Asks to open the file after exporting.
    ''' </summary>
    Public Shared Function ExportDevexpressGrid(ByVal grid As GridControl, ByVal fileName As String, ByRef errMsg As String) As Boolean
        Return ExportDevexpressGrid(grid, fileName, True, errMsg)
    End Function

    ''' <summary>
    ''' Uses a fresh GridExportOptions, whose option objects are used only when they are not
    ''' Nothing.
    ''' </summary>
    Public Shared Function ExportDevexpressGrid(ByVal grid As GridControl, ByVal fileName As String, ByVal askToOpenFile As Boolean, ByRef errMsg As String) As Boolean
        Return ExportDevexpressGrid(grid, fileName, askToOpenFile, errMsg, New Exporting.GridExportOptions())
    End Function

    ''' <summary>
    ''' Exports by extension: csv, xlsx, xls, pdf, htm or html, txt and xml. Each option object set
    ''' in exportOptions replaces the built-in default for its format.
    ''' </summary>
    Public Shared Function ExportDevexpressGrid(ByVal grid As GridControl, ByVal fileName As String, ByVal askToOpenFile As Boolean, ByRef errMsg As String, ByVal exportOptions As Exporting.GridExportOptions) As Boolean
        ' Export a grid
        If String.IsNullOrEmpty(fileName) Then
            errMsg = "File Name not set."
            Return False
        End If

        Try
            Dim extension As String = fileName.ToLower()

            ' Export
            If extension.EndsWith(".csv") Then
                ' csv  (Does not export the data formatting unless RowDetail.SaveFormatting = DefaultBoolean.True
                ' csv can not have opened grids
                grid.ExportToCsv(fileName)

            ElseIf extension.EndsWith(".xlsx") Then
                ' Excel  (Does not export the data formatting unless RowDetail.SaveFormatting = DefaultBoolean.True
                If exportOptions.XlsxExportOptions Is Nothing Then
                    ' RawDataMode writes the underlying cell values instead of reproducing the
                    ' grid's on-screen formatting.
                    Dim options As New XlsxExportOptions With {.RawDataMode = True}
                    grid.ExportToXlsx(fileName, options)
                Else
                    grid.ExportToXlsx(fileName, exportOptions.XlsxExportOptions)
                End If

            ElseIf extension.EndsWith(".xls") Then
                If exportOptions.XlsExportOptions Is Nothing Then
                    ' Excel  (Does not export the data formatting unless RowDetail.SaveFormatting = DefaultBoolean.True
                    Dim options As New XlsExportOptions
                    ' Suppresses the legacy XLS size warnings when no caller options are given.
                    options.Suppress256ColumnsWarning = True
                    options.Suppress65536RowsWarning = True
                    grid.ExportToXls(fileName, options)
                Else
                    grid.ExportToXls(fileName, exportOptions.XlsExportOptions)
                End If

            ElseIf extension.EndsWith(".pdf") Then
                ' PDF

                If grid.MainView IsNot Nothing Then
                    ' Exporting through MainView lets the PDF take PdfExportOptions, such as the
                    ' image quality and document properties set here.
                    If exportOptions.PdfExportOptions Is Nothing Then
                        Dim options As New PdfExportOptions
                        options.ImageQuality = PdfJpegImageQuality.High
                        With options.DocumentOptions
                            .Application = System.Windows.Forms.Application.ProductName
                            .Author = Environment.UserName
                        End With
                        grid.MainView.ExportToPdf(fileName, options)
                    Else
                        grid.MainView.ExportToPdf(fileName, exportOptions.PdfExportOptions)
                    End If
                Else
                    ' Without a main view the control's own PDF export is used, with default
                    ' options.
                    grid.ExportToPdf(fileName)
                End If

            ElseIf extension.EndsWith(".htm") OrElse extension.EndsWith(".html") Then
                ' Html
                grid.ExportToHtml(fileName)
            ElseIf extension.EndsWith(".txt") Then
                ' Text
                grid.ExportToText(fileName)

            ElseIf extension.EndsWith(".xml") Then
                ' Xml
                ExportDevExpressGridToXML(grid, fileName)

            Else
                ' Unknown extensions produce an error message without writing a file.
                errMsg = "Unknown file format, please choose a supported file format and try again"
                Return False

            End If
        Catch ex As Exception
            ' Exporter exceptions are reported through errMsg and False.
            errMsg = "An Error occurred while trying to export grid data" + vbCrLf + ex.Message
            Return False
        End Try

        ' Ask to open file
        If askToOpenFile AndAlso MessageBoxHelper.MessageBoxShow("Export Complete, do you want to open this file now?", "Export Complete", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                Process.Start(fileName)
            Catch ex As Exception
                errMsg = "Sorry, unable to open the exported file" + vbCrLf + ex.Message
                MessageBoxHelper.MessageBoxShow(ex.Message, "Error Opening File", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End If

        Return True

    End Function

    ''' <summary>
    ''' Copies a pivot drill-down source into a new table named dtPivotDDDS. The table has one
    ''' column for each visible grid column, with that column's FieldName and type. Nothing cells
    ''' become DBNull. AcceptChanges at the end leaves every row Unchanged instead of Added.
    ''' </summary>
    Public Shared Function PivotListDrillDownDataSourceToDataTable(ByVal gv As GridView, ByVal dds As DevExpress.XtraPivotGrid.PivotListDrillDownDataSource) _
          As DataTable
        Dim dtResult As DataTable = New DataTable("dtPivotDDDS")
        ' Only visible columns are copied, so the output matches what the user sees in the grid.
        For Each column As GridColumn In gv.VisibleColumns
            dtResult.Columns.Add(New DataColumn(column.FieldName, column.ColumnType))
        Next column

        Dim dr As PivotDrillDownDataRow
        For rowHandle As Integer = 0 To dds.RowCount - 1
            Dim row As DataRow = dtResult.NewRow
            For Each c As DataColumn In dtResult.Columns
                dr = dds.Item(rowHandle)
                Try
                    If dr(c.ColumnName) Is Nothing Then
                        row(c) = DBNull.Value
                    Else
                        row(c) = dr(c.ColumnName)
                    End If
                Catch ex As Exception
                    ' The failure is rethrown with the column name added, because the original
                    ' message alone does not say which field failed.
                    Throw New Exception(String.Format("Unable to assign value from column={0}. {1}", c.ColumnName, ex.Message))
                End Try
            Next
            dtResult.Rows.Add(row)
        Next
        dtResult.AcceptChanges()
        Return dtResult
    End Function

    ''' <summary>
    ''' Writes the grid's data with its schema. A DataSet or DataTable source is written directly. A
    ''' BindingSource around a pivot drill-down source is first converted through
    ''' PivotListDrillDownDataSourceToDataTable, which needs a GridView. Any other source writes
    ''' nothing and raises no error, so ExportDevexpressGrid still reports success.
    ''' </summary>
    Public Shared Sub ExportDevExpressGridToXML(ByVal grid As GridControl, ByVal fileName As String)

        If TypeOf grid.DataSource Is DataSet Then
            ' WriteSchema embeds the schema in the file so column types survive a later ReadXml.
            CType(grid.DataSource, DataSet).WriteXml(fileName, XmlWriteMode.WriteSchema)

        ElseIf TypeOf grid.DataSource Is DataTable Then
            CType(grid.DataSource, DataTable).WriteXml(fileName, XmlWriteMode.WriteSchema)
        ElseIf TypeOf (grid.DataSource) Is BindingSource And TypeOf (grid.DefaultView) Is GridView Then
            Dim bs As BindingSource = CType(grid.DataSource, BindingSource)
            If TypeOf bs.DataSource Is PivotListDrillDownDataSource Then
                Dim drillDownDataSource As PivotListDrillDownDataSource = CType(bs.DataSource, PivotListDrillDownDataSource)
                Dim dt As DataTable = PivotListDrillDownDataSourceToDataTable(CType(grid.DefaultView, GridView), drillDownDataSource)
                dt.WriteXml(fileName, XmlWriteMode.WriteSchema)
            End If
        End If

    End Sub

#End Region

#End Region

#Region "DevExpress LookupEdit"

    ''' <summary>
    ''' Uses the editor's current EditValue.
    ''' </summary>
    Public Shared Function GetLookupEditTextByEditValue(ByVal lkp As LookUpEdit) As String
        Return GetLookupEditTextByEditValue(lkp, lkp.EditValue)
    End Function

    ''' <summary>
    ''' Finds the display text for editValue by scanning the underlying table's rows. A DataView
    ''' source is searched through its Table, so rows hidden by the view's filter can still match.
    ''' Other source types, a Nothing value or no match return "".
    ''' </summary>
    Public Shared Function GetLookupEditTextByEditValue(ByVal lkp As LookUpEdit, ByVal editValue As Object) As String

        If editValue Is Nothing Then
            Return String.Empty
        End If

        If lkp.Properties.DataSource Is Nothing Then
            Return String.Empty
        End If

        Dim dt As DataTable = Nothing
        If TypeOf lkp.Properties.DataSource Is DataTable Then
            dt = CType(lkp.Properties.DataSource, DataTable)
        ElseIf TypeOf lkp.Properties.DataSource Is DataView Then
            dt = CType(lkp.Properties.DataSource, DataView).Table
        Else
            Return String.Empty
        End If

        For Each dr As DataRow In dt.Rows
            ' Note a number is ByRef unless converted to an object
            If dr.Item(lkp.Properties.ValueMember).Equals(editValue) Then
                ' CStr cannot convert a DBNull display cell, so the display column must hold a
                ' value for matching rows.
                Return CStr(dr.Item(lkp.Properties.DisplayMember))
            End If
        Next

        Return String.Empty
    End Function

#End Region

#Region "DevExpress ComboBoxEdit && BaseEdit"

    ''' <summary>
    ''' Appends the text of displayColumn from every row to the editor's item list. Existing items
    ''' are kept, so repeated calls add duplicates. A Nothing table clears the list instead.
    ''' </summary>
    Public Shared Sub ComboBoxEditAddFromDataTable(ByVal dtData As DataTable, ByVal ctrl As DevExpress.XtraEditors.ComboBoxEdit, ByVal displayColumn As String)

        With ctrl.Properties
            If dtData Is Nothing Then
                .Items.Clear()
            Else
                For Each dr As DataRow In dtData.Rows
                    .Items.Add(CStr(dr(displayColumn)))
                Next
            End If
        End With

    End Sub

    ''' <summary>
    ''' Binds the table with column 0 as value and column 1 as display, or column 0 for both when it
    ''' is the only column. DataSource is assigned even when dtData is Nothing, which unbinds the
    ''' editor before the early exit.
    ''' </summary>
    Public Shared Sub BindBaseLookupEditToDataTable(ByVal dtData As DataTable, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEditBase)

        With ctrl
            .DataSource = dtData
            If dtData Is Nothing Then Exit Sub

            .ValueMember = dtData.Columns(0).ColumnName
            If dtData.Columns.Count > 1 Then
                .DisplayMember = dtData.Columns(1).ColumnName
            Else
                .DisplayMember = .ValueMember
            End If
            .NullText = ""
        End With

    End Sub

    ''' <summary>
    ''' After the base binding, popup columns are rebuilt from column 1 onward, so the key column 0
    ''' never appears in the popup. The header is hidden and the column widths are fitted to the
    ''' content.
    ''' </summary>
    Public Shared Sub BindLookupEditToDataTable(ByVal dtData As DataTable, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)

        BindBaseLookupEditToDataTable(dtData, ctrl)
        With ctrl
            .Columns.Clear()
            If Not dtData Is Nothing AndAlso dtData.Columns.Count > 1 Then
                For i As Integer = 1 To dtData.Columns.Count - 1
                    .Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dtData.Columns(i).ColumnName))
                Next
            End If
            .ShowHeader = False
            .BestFitMode = BestFitMode.BestFit
            .BestFit()
        End With
    End Sub

    ''' <summary>
    ''' Same value and display rules for a checked combo repository item; dtData must not be
    ''' Nothing, because its Columns are read directly.
    ''' </summary>
    Public Shared Sub BindLookupEditToDataTable(ByVal dtData As DataTable, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemCheckedComboBoxEdit)

        With ctrl
            .DataSource = dtData
            .ValueMember = dtData.Columns(0).ColumnName
            If dtData.Columns.Count > 1 Then
                .DisplayMember = dtData.Columns(1).ColumnName
            Else
                .DisplayMember = .ValueMember
            End If
            .NullText = ""
        End With

    End Sub

#End Region


#Region "Devexpress Charts"
    ' Devexpress charts come with a very useful Export To Image method. 
    ' This method writes the chart image directly to a stream or file.
    ' so its better with one or two lines of code to extract an image from a chart object in memory with the two methods below 
    Public Shared Function GetImageFromChart(ByVal chart As ChartControl) As System.Drawing.Image
        ' PNG is the default image format.
        Return GetImageFromChart(chart, System.Drawing.Imaging.ImageFormat.Png)
    End Function

    ''' <summary>
    ''' Exports the chart into a memory stream, rewinds it, decodes the image and copies it into a
    ''' new Bitmap. An Image loaded with FromStream needs its stream open for as long as it lives,
    ''' and both the stream and the decoded image are disposed here, so the copy is what makes the
    ''' result safe to use. The caller owns the returned image.
    ''' </summary>
    Public Shared Function GetImageFromChart(ByVal chart As ChartControl, ByVal imageFormat As System.Drawing.Imaging.ImageFormat) As System.Drawing.Image

        Using imageStream As New MemoryStream
            chart.ExportToImage(imageStream, imageFormat)
            ' The exporter leaves the position at the end of the written data, so the stream must
            ' be rewound before FromStream reads it.
            imageStream.Seek(0, SeekOrigin.Begin)
            Dim returnimage As System.Drawing.Image
            Using streamImage As System.Drawing.Image = System.Drawing.Image.FromStream(imageStream)
                returnimage = New System.Drawing.Bitmap(streamImage)
            End Using
            imageStream.Close()
            Return returnimage
        End Using
    End Function
    ''' <summary>
    ''' Puts a PNG-rendered bitmap of the chart on the clipboard; the local bitmap is disposed once
    ''' SetImage returns.
    ''' </summary>
    Public Shared Sub CopyChartToClipboard(ByVal chart As ChartControl)
        Using c As System.Drawing.Image = GetImageFromChart(chart)
            Clipboard.SetImage(c)
        End Using
    End Sub
#End Region

#Region "Devexpress Skins"
    ''' <summary>
    ''' Thin wrappers over the global DevExpress SkinManager and the default UserLookAndFeel. A
    ''' change applies to every control and form that uses the default look and feel.
    ''' </summary>
    Public Shared Sub EnableDevExpressFormSkinsIfNotVista()
        SkinManager.EnableFormSkinsIfNotVista()
    End Sub

    Public Shared Sub EnableDevExpressFormSkins()
        SkinManager.EnableFormSkins()
    End Sub

    Public Shared Sub DisableDevExpressFormSkins()
        SkinManager.DisableFormSkins()
    End Sub

    Public Shared Sub SetDevExpressSkin(ByVal skinName As String)
        ' Setting SkinName on the default look-and-feel switches the skin across the application.
        DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName = skinName
    End Sub

    Public Shared Sub SetDevExpressSkinToWindows()
        DevExpress.LookAndFeel.UserLookAndFeel.Default.SetWindowsXPStyle()
    End Sub

    ''' <summary>
    ''' Reads or writes the skin name of the application-wide default look-and-feel.
    ''' </summary>
    Public Shared Property DevExpressSkinName() As String
        Get
            Return DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName
        End Get
        Set(ByVal value As String)
            DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName = value
        End Set
    End Property

    ''' <summary>
    ''' Lists the names of every skin registered with SkinManager.Default, in registration order.
    ''' </summary>
    Public Shared Function GetListOfDevExpressSkins() As List(Of String)
        Dim listSkins As New List(Of String)
        For Each skinContainer As SkinContainer In SkinManager.Default.Skins
            listSkins.Add(skinContainer.SkinName)
        Next
        Return listSkins
    End Function
#End Region

#Region "Debugging"

    ''' <summary>
    ''' Opens a form with a full-size grid bound to dataSource, with the navigator and auto-filter
    ''' row shown. Binding errors go to ErrorHandlerForm instead of propagating. A modal form is
    ''' disposed right after it closes; a modeless form is left to WinForms, which disposes forms
    ''' opened with Show when they close.
    ''' </summary>
    Public Shared Sub DebugShowData(ByVal dataSource As Object, ByVal showModal As Boolean)
        Dim frm As New XtraForm
        With frm
            .Name = "frmDevexpressDebugDataForm"
            .Text = "Debug Data"

            Dim grid As New GridControl
            With grid
                .Name = "GridMain"
                ' The grid is added to the form before the handles are forced, so creating it
                ' places it inside the form.
                frm.Controls.Add(grid)
                .Dock = DockStyle.Fill
                .UseEmbeddedNavigator = True
            End With

            Dim h As IntPtr = .Handle 'This is cheap way to ensure the form doesn't bind it's datasource to the BindingSource
            Debug.Assert(h <> IntPtr.Zero)
            h = grid.Handle ' This is a cheap way to ensure all views are initialized
            Debug.Assert(h <> IntPtr.Zero)

            Try
                grid.DataSource = dataSource
                ' ForceInitialize makes the grid create its main view and columns now, so MainView
                ' can be configured in the next lines.
                grid.ForceInitialize()
                Dim gv As GridView = TryCast(grid.MainView, GridView)
                If gv IsNot Nothing Then
                    gv.OptionsView.ShowAutoFilterRow = True
                End If
            Catch ex As System.Exception
                ErrorHandlerForm.ShowErrorDialog(ex)
            End Try

            If showModal Then
                .ShowDialog()
                .Dispose()
            Else
                .Show()
            End If
        End With

    End Sub

#End Region

#Region "DevExpress Show popup calendar"

    ''' <summary>
    ''' Popup event handler for a DateEdit. When the popup calendar holds Constants.EmptyDateValue,
    ''' it jumps to the current date and time so the user does not start browsing from the
    ''' empty-date value.
    ''' </summary>
    Public Shared Sub DateEditPopUpConvertNullDateToNow(ByVal sender As Object, ByVal e As EventArgs)
        Dim dateEditor As DevExpress.XtraEditors.DateEdit = CType(sender, DevExpress.XtraEditors.DateEdit)

        ' CType would already have thrown for a sender of another type, so this test only catches
        ' a Nothing sender.
        If dateEditor Is Nothing Then Exit Sub

        ' The popup window is reached through IPopupControl and cast to PopupDateEditForm to get
        ' at its Calendar.
        Dim dropDownForm As PopupDateEditForm = CType(CType(dateEditor, DevExpress.Utils.Win.IPopupControl).PopupWindow, PopupDateEditForm)

        If dropDownForm.Calendar.DateTime = Interfaces.Constants.EmptyDateValue Then
            dropDownForm.Calendar.DateTime = Now()
        End If

    End Sub

#End Region

#Region "NavBar"

    ''' <summary>
    ''' Adds a group to NavBarCtrl and returns it. Key goes into Tag, so click handlers can identify
    ''' the group without relying on its caption.
    ''' </summary>
    Public Shared Function NavBarAddGroup(ByRef NavBarCtrl As NavBarControl, _
                                            ByVal Caption As String, _
                                            ByVal Key As String, _
                                            ByVal controlName As String, _
                                            Optional ByVal expanded As Boolean = False) As NavBarGroup
        NavBarAddGroup = NavBarCtrl.Groups.Add()
        With NavBarAddGroup
            .Caption = Caption
            .Tag = Key
            .Expanded = expanded
            .Name = controlName
        End With
    End Function

    ''' <summary>
    ''' AddItem returns a link in the group; its Item is the new NavBarItem, which gets the caption,
    ''' the key in Tag, and the name.
    ''' </summary>
    Public Shared Sub NavBarGroupAddItem(ByRef MyNavBarGroup As NavBarGroup, _
                                         ByVal Caption As String, _
                                         ByVal Key As String, _
                                         ByVal controlName As String)
        With MyNavBarGroup.AddItem.Item
            .Caption = Caption
            .Tag = Key
            .Name = controlName
        End With
    End Sub

#End Region

#Region "ComboBox && ComboBoxEdit"

    ''' <summary>
    ''' Empties a list-type control without binding anything, so reading its value gives 0 for
    ''' "any". Only the listed types are supported; anything else throws.
    ''' </summary>
    Public Shared Sub ComboBoxBindNoDatasource(ByVal Ctrl As Object)
        ' For combo ctrls the formats of a filter control only allow a datatable to be assinged
        ' To as there can be null values in such fields we clear without adding any items so returns 0 (for select-any)
        If TypeOf Ctrl Is ComboBox Then
            With CType(Ctrl, ComboBox)
                ' A WinForms ComboBox or ListBox will not let Items be changed while DataSource is
                ' set, so the source is cleared before Items.Clear.
                .DataSource = Nothing
                .Items.Clear()
            End With

        ElseIf TypeOf Ctrl Is ListBox Then
            With CType(Ctrl, ListBox)
                .DataSource = Nothing
                .Items.Clear()
            End With
        ElseIf TypeOf Ctrl Is ListBoxControl Then
            With CType(Ctrl, ListBoxControl)
                .DataSource = Nothing
                .Items.Clear()
            End With

        ElseIf TypeOf Ctrl Is DevExpress.XtraEditors.ComboBoxEdit Then
            CType(Ctrl, ComboBoxEdit).Properties.Items.Clear()

        ElseIf TypeOf Ctrl Is DevExpress.XtraEditors.CheckedComboBoxEdit Then
            With CType(Ctrl, DevExpress.XtraEditors.CheckedComboBoxEdit).Properties
                .DataSource = Nothing
                .Items.Clear()
            End With

        ElseIf TypeOf Ctrl Is DevExpress.XtraEditors.LookUpEdit Then
            ' A LookUpEdit has no item list of its own; clearing its DataSource empties it.
            CType(Ctrl, LookUpEdit).Properties.DataSource = Nothing

        ElseIf TypeOf Ctrl Is DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit Then
            CType(Ctrl, Repository.RepositoryItemLookUpEdit).DataSource = Nothing

        ElseIf TypeOf Ctrl Is rsMultiSelectLookupControl Then
            ' The Nothing is cast to DataTable so the call goes to the DataTable overload of Init.
            CType(Ctrl, rsMultiSelectLookupControl).Init(CType(Nothing, DataTable))

        Else
            Throw New Exception("Object type not supported for ComboBoxBindNoDatasource")
        End If

    End Sub

    ''' <summary>
    ''' Binds MyDataTable to any of the supported list controls by checking its runtime type. A
    ''' Nothing table or control returns without changing anything, and unsupported types throw.
    ''' Value and display follow column 0 and column 1, or column 0 for both in a single-column
    ''' table.
    ''' </summary>
    <System.ComponentModel.Description("Supports the following controls: ComboBox; ComboBoxEdit; ListBox; ListBoxControl; LookUpEdit; RepositoryItemLookUpEdit.")> _
    Public Shared Sub ComboBoxBindDataTable(ByVal MyDataTable As DataTable, ByVal Ctrl As Object)

        If MyDataTable Is Nothing Then Exit Sub
        If Ctrl Is Nothing Then Exit Sub

        If TypeOf Ctrl Is ComboBox Then
            With CType(Ctrl, ComboBox)
                .DataSource = MyDataTable
                If MyDataTable.Columns.Count = 1 Then
                    .ValueMember = MyDataTable.Columns(0).ColumnName
                    .DisplayMember = .ValueMember
                Else
                    .ValueMember = MyDataTable.Columns(0).ColumnName
                    .DisplayMember = MyDataTable.Columns(1).ColumnName
                End If
            End With

        ElseIf TypeOf Ctrl Is ListBox Then
            With CType(Ctrl, ListBox)
                .DataSource = MyDataTable
                If MyDataTable.Columns.Count = 1 Then
                    .ValueMember = MyDataTable.Columns(0).ColumnName
                    .DisplayMember = .ValueMember
                Else
                    .ValueMember = MyDataTable.Columns(0).ColumnName
                    .DisplayMember = MyDataTable.Columns(1).ColumnName
                End If
            End With

        ElseIf TypeOf Ctrl Is ListBoxControl Then
            With CType(Ctrl, ListBoxControl)
                .DataSource = MyDataTable
                If MyDataTable.Columns.Count = 1 Then
                    .ValueMember = MyDataTable.Columns(0).ColumnName
                    .DisplayMember = .ValueMember
                Else
                    .ValueMember = MyDataTable.Columns(0).ColumnName
                    .DisplayMember = MyDataTable.Columns(1).ColumnName
                End If
            End With

        ElseIf TypeOf Ctrl Is DevExpress.XtraEditors.ComboBoxEdit Then
            ' ComboBoxEdit and CheckedComboBoxEdit get plain text items from column 1, with no key
            ' kept and no clearing of existing items, so the table needs at least two columns.
            With CType(Ctrl, ComboBoxEdit).Properties
                For Each dr As DataRow In MyDataTable.Rows
                    .Items.Add(CStr(dr.Item(1)))
                Next
            End With

        ElseIf TypeOf Ctrl Is DevExpress.XtraEditors.CheckedComboBoxEdit Then
            With CType(Ctrl, DevExpress.XtraEditors.CheckedComboBoxEdit).Properties
                For Each dr As DataRow In MyDataTable.Rows
                    .Items.Add(CStr(dr.Item(1)))
                Next
            End With

        ElseIf TypeOf Ctrl Is DevExpress.XtraEditors.LookUpEdit Then
            ' A LookUpEdit is configured through its Properties repository item, so standalone
            ' editors and grid-embedded ones share one setup path.
            ComboBoxBindDataTableRepositoryItemLookUpEdit(MyDataTable, CType(Ctrl, LookUpEdit).Properties)

        ElseIf TypeOf Ctrl Is DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit Then
            ComboBoxBindDataTableRepositoryItemLookUpEdit(MyDataTable, CType(Ctrl, Repository.RepositoryItemLookUpEdit))

        ElseIf TypeOf Ctrl Is rsMultiSelectLookupControl Then
            With CType(Ctrl, rsMultiSelectLookupControl)

                ' ValueMember and DisplayMember are set before Init so the control has both when
                ' it loads the table.
                If MyDataTable.Columns.Count = 1 Then
                    .ValueMember = MyDataTable.Columns(0).ColumnName
                    .DisplayMember = .ValueMember
                Else
                    .ValueMember = MyDataTable.Columns(0).ColumnName
                    .DisplayMember = MyDataTable.Columns(1).ColumnName
                End If
                .Init(MyDataTable)
            End With

        Else
            Throw New Exception("Object type not supported for ComboBoxBindDataTable")
        End If

    End Sub

    ''' <summary>
    ''' Same column layout as the LookUpEdit ComboBoxBind overload, except that DataColumns whose
    ''' ColumnMapping is Hidden get no popup column. Column 0 is hidden once more than one popup
    ''' column exists. The header is shown only for three or more popup columns.
    ''' </summary>
    Public Shared Sub ComboBoxBindDataTableRepositoryItemLookUpEdit(ByVal MyDataTable As DataTable, ByVal ctrl As Repository.RepositoryItemLookUpEdit)
        With ctrl
            .DataSource = MyDataTable
            If MyDataTable.Columns.Count = 1 Then
                .ValueMember = MyDataTable.Columns(0).ColumnName
                .DisplayMember = .ValueMember
            Else
                .ValueMember = MyDataTable.Columns(0).ColumnName
                .DisplayMember = MyDataTable.Columns(1).ColumnName
            End If

            ' Popup columns from any earlier binding are dropped, so a table with other columns
            ' does not inherit them.
            .Columns.Clear()
            .NullText = String.Empty
            If .Columns.Count = 0 Then
                For Each datColumn As DataColumn In MyDataTable.Columns
                    ' A column mapped as Hidden can still serve as ValueMember or DisplayMember;
                    ' it just gets no popup column. Example: Id, Name and a hidden Code produce
                    ' popup columns Id and Name, with Id hidden and no header.
                    If datColumn.ColumnMapping <> MappingType.Hidden Then
                        .Columns.Add(New LookUpColumnInfo(datColumn.ColumnName, datColumn.Caption))
                    End If
                Next
            End If


            If .Columns.Count > 1 Then
                .Columns(0).Visible = False
                If .Columns.Count > 2 Then
                    .ShowHeader = True
                Else
                    .ShowHeader = False
                End If
            End If
            .BestFitMode = BestFitMode.BestFitResizePopup
            .BestFit()
        End With
    End Sub

#End Region

#Region "Miscellaneous Helpers"

    ''' <summary>
    ''' Turns a string into a readable MemoryStream positioned at 0. An empty string returns
    ''' Nothing, and so does Nothing, because VB's = treats it as "". The StreamWriter uses its
    ''' default UTF-8 encoding. It is flushed but not disposed, since disposing it would also close
    ''' the MemoryStream being returned.
    ''' </summary>
    Public Shared Function StringToStream(ByVal input As String) As Stream
        If input = "" Then Return Nothing
        Dim Stream As New MemoryStream()
        Dim OutStream As New StreamWriter(Stream)
        OutStream.Write(input)
        OutStream.Flush()
        ' Rewinding lets the consumer read from the first byte.
        Stream.Position = 0
        Return Stream
    End Function

    ''' <summary>
    ''' Reads from the stream's current position to its end, so callers must rewind first. The
    ''' layout getters set Position = 0 before calling. The StreamReader is not disposed, which
    ''' leaves the caller's stream open for the caller to close.
    ''' </summary>
    Public Shared Function StreamToString(ByVal input As Stream) As String
        If input Is Nothing Then Return ""
        Return New StreamReader(input).ReadToEnd

    End Function

#End Region

#Region "DevExpress GridControl Layout Stream"

    ''' <summary>
    ''' Serializes the grid's MainView layout; a Nothing grid gives "".
    ''' </summary>
    Public Shared Function GetXtraGridLayout(ByVal grid As GridControl) As String
        If grid Is Nothing Then
            Return ""
        Else
            Return UIHelper.GetXtraGridLayout(grid.MainView)
        End If
    End Function

    ''' <summary>
    ''' Saves the view layout, restricted by options when given, into a memory stream, rewinds it
    ''' and reads it back as a string. RestoreXtraGridLayout and SaveXtraGridLayout both use this
    ''' string form.
    ''' </summary>
    Public Shared Function GetXtraGridLayout(ByVal gv As DevExpress.XtraGrid.Views.Base.BaseView, Optional ByVal options As DevExpress.Utils.OptionsLayoutBase = Nothing) As String

        If gv Is Nothing Then
            Return ""
        Else
            Dim result As String = ""
            Using memStream As New MemoryStream()
                If options Is Nothing Then
                    gv.SaveLayoutToStream(memStream)
                Else
                    gv.SaveLayoutToStream(memStream, options)
                End If
                ' SaveLayoutToStream leaves the position at the end; without this rewind
                ' StreamToString would return "".
                memStream.Position = 0
                result = StreamToString(memStream)
                memStream.Close()
            End Using
            Return result
        End If

    End Function

    ''' <summary>
    ''' Applies a layout string to the grid's MainView; a Nothing grid is ignored.
    ''' </summary>
    Public Shared Sub RestoreXtraGridLayout(ByVal grid As GridControl, ByVal xmlLayoutString As String)
        If grid Is Nothing Then Return
        UIHelper.RestoreXtraGridLayout(grid.MainView, xmlLayoutString)
    End Sub

    Public Shared Sub RestoreXtraGridLayout(ByVal gv As DevExpress.XtraGrid.Views.Base.BaseView, ByVal xmlLayoutString As String)
        If gv Is Nothing Then Return
        ' An empty string means there is no saved layout, so the view is left as it is. This test
        ' also keeps StringToStream, which returns Nothing for "", from passing Nothing to
        ' RestoreLayoutFromStream.
        If xmlLayoutString = "" Then Exit Sub

        Using stream As System.IO.Stream = StringToStream(xmlLayoutString)
            gv.RestoreLayoutFromStream(stream)
            stream.Close()
        End Using

    End Sub

#End Region

#Region "XtraDockManager GridControl Layout Stream"

    ''' <summary>
    ''' Same save-rewind-read pattern as GetXtraGridLayout, for a DockManager; a Nothing manager
    ''' gives "".
    ''' </summary>
    Public Shared Function GetXtraDockManagerLayout(ByVal dockManager As DevExpress.XtraBars.Docking.DockManager) As String
        Dim memStream As MemoryStream

        If dockManager Is Nothing Then Return ""

        ' layout streaming
        memStream = New MemoryStream()
        dockManager.SaveLayoutToStream(memStream)
        memStream.Position = 0
        Dim result As String = StreamToString(memStream)
        memStream.Close()
        memStream = Nothing
        Return result

    End Function

    ''' <summary>
    ''' A Nothing manager or an empty string leaves the current dock layout as it is.
    ''' </summary>
    Public Shared Sub RestoreXtraDockLayout(ByVal dockManager As DevExpress.XtraBars.Docking.DockManager, ByVal xmlLayoutString As String)
        If dockManager Is Nothing Then Return
        If xmlLayoutString = "" Then Exit Sub

        Dim stream As System.IO.Stream = StringToStream(xmlLayoutString)
        dockManager.RestoreLayoutFromStream(stream)
        stream.Close()
        stream = Nothing

    End Sub

#End Region

#Region "DevExpress NavBar Layout Stream"

    ''' <summary>
    ''' Nav bar counterpart, using the nav bar's SaveToStream in place of SaveLayoutToStream.
    ''' </summary>
    Public Shared Function GetXtraNavBarLayout(ByVal navBar As NavBarControl) As String
        Dim memStream As MemoryStream

        If navBar Is Nothing Then Return ""

        ' layout streaming
        memStream = New MemoryStream()
        navBar.SaveToStream(memStream)
        memStream.Position = 0
        Dim result As String = StreamToString(memStream)
        memStream.Close()
        memStream = Nothing
        Return result

    End Function

    ''' <summary>
    ''' Restores a nav bar from a string produced by GetXtraNavBarLayout; an empty string changes
    ''' nothing.
    ''' </summary>
    Public Shared Sub RestoreXtraNavBarLayout(ByVal navBar As NavBarControl, ByVal xmlLayoutString As String)
        If navBar Is Nothing Then Return
        If xmlLayoutString = "" Then Exit Sub

        Dim stream As System.IO.Stream = StringToStream(xmlLayoutString)
        navBar.RestoreFromStream(stream)
        stream.Close()
        stream = Nothing

    End Sub

#End Region

#Region "DevExpress LayoutControl Layout Stream"

    ''' <summary>
    ''' LayoutControl counterpart of the layout-to-string getters.
    ''' </summary>
    Public Shared Function GetXtraLayoutLayout(ByVal layoutControl As LayoutControl) As String
        Dim memStream As MemoryStream

        If layoutControl Is Nothing Then Return ""

        ' layout streaming
        memStream = New MemoryStream()
        layoutControl.SaveLayoutToStream(memStream)
        memStream.Position = 0
        Dim result As String = StreamToString(memStream)
        memStream.Close()
        memStream = Nothing
        Return result

    End Function

    ''' <summary>
    ''' Restores a LayoutControl from its saved string; Nothing or an empty string changes nothing.
    ''' </summary>
    Public Shared Sub RestoreXtraLayoutLayout(ByVal layoutControl As LayoutControl, ByVal xmlLayoutString As String)
        If layoutControl Is Nothing Then Return
        If xmlLayoutString = "" Then Exit Sub

        Dim stream As System.IO.Stream = StringToStream(xmlLayoutString)
        layoutControl.RestoreLayoutFromStream(stream)
        stream.Close()
        stream = Nothing

    End Sub

#End Region

#Region "GridControl Layout Save/Restore to AppUserRegistry"

    ''' <summary>
    ''' Saves the grid's MainView layout; a Nothing grid throws ArgumentNullException.
    ''' </summary>
    Public Shared Sub SaveXtraGridLayout(ByVal grid As GridControl, _
                                            ByVal sysArgs As Interfaces.ISystemArguments, _
                                             ByVal key As String, _
                                             ByVal saveOption As GridLayoutPeserveOption)

        If grid Is Nothing Then Throw New ArgumentNullException("grid")
        SaveXtraGridLayout(grid.MainView, sysArgs, key, saveOption)

    End Sub

    ''' <summary>
    ''' Stores the view layout under key. SaveToAppUserRegistry writes it to the current user's
    ''' registry under the "XtraGridLayout" branch. SaveToFile writes "&lt;key&gt;_gridlayout.xml"
    ''' in UserLayoutSettingsFolder. RestoreXtraGridLayout and ClearCurrentUsersGridLayouts depend
    ''' on that same branch name and file-name pattern.
    ''' </summary>
    Public Shared Sub SaveXtraGridLayout(ByVal gv As DevExpress.XtraGrid.Views.Base.BaseView, _
                                            ByVal sysArgs As Interfaces.ISystemArguments, _
                                             ByVal key As String, _
                                             ByVal saveOption As GridLayoutPeserveOption)
        If gv Is Nothing Then Throw New ArgumentNullException("gv")
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs")
        If String.IsNullOrEmpty(key) Then Throw New ArgumentNullException("key")

        Select Case saveOption
            Case GridLayoutPeserveOption.SaveToAppUserRegistry
                ' Passing Nothing as options saves the full layout.
                Dim layoutXml As String = UIHelper.GetXtraGridLayout(gv, Nothing)
                sysArgs.CoreApp.CurrentAppUser.UserRegistrySetText("XtraGridLayout", key, layoutXml)

            Case GridLayoutPeserveOption.SaveToFile

                Dim f As String = UIHelper.UserLayoutSettingsFolder
                ' Example: key "Orders" produces
                ' "<UserLayoutSettingsFolder>\Orders_gridlayout.xml".
                f = System.IO.Path.Combine(f, key)
                f &= "_gridlayout.xml"
                gv.SaveLayoutToXml(f)
        End Select

    End Sub

    ''' <summary>
    ''' Removes the saved layouts that SaveXtraGridLayout created. The registry option deletes every
    ''' "XtraGridLayout" row for the current AppUserId through DalvaVanProvider. The file option
    ''' deletes every "*_gridlayout.xml" file in UserLayoutSettingsFolder and ignores files that
    ''' cannot be deleted.
    ''' </summary>
    Public Shared Sub ClearCurrentUsersGridLayouts(ByVal sysArgs As Interfaces.ISystemArguments, _
                                             ByVal saveOption As GridLayoutPeserveOption)
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs")

        Select Case saveOption
            Case GridLayoutPeserveOption.SaveToAppUserRegistry
                Dim sql As String = "DELETE FROM [Core].[AppUserRegistry] " & _
                    "WHERE BranchName = 'XtraGridLayout' AND AppUserId=" & sysArgs.AppUserId.ToString()
                sysArgs.DalvaVanProvider.ExecuteNonQuery(sql)

            Case GridLayoutPeserveOption.SaveToFile
                Dim dir As String = UserLayoutSettingsFolder
                ' The pattern matches the suffix SaveXtraGridLayout appends, so layouts of every
                ' grid key are removed.
                For Each fileName As String In System.IO.Directory.GetFiles(dir, "*_gridlayout.xml")
                    If System.IO.File.Exists(fileName) Then
                        Try
                            System.IO.File.Delete(fileName)
                        Catch
                            'Suppress any error in attempting to delete; not important enough for the user to worry about.
                        End Try
                    End If
                Next fileName

        End Select

    End Sub

    ''' <summary>
    ''' Backing field for UserLayoutSettingsFolder; it stays empty until first read or an explicit
    ''' set.
    ''' </summary>
    Private Shared mUserLayoutSettingsFolder As String
    Public Shared Property UserLayoutSettingsFolder() As String
        Get
            If String.IsNullOrEmpty(mUserLayoutSettingsFolder) Then
                ' GetDirectoryName strips the last segment of UserAppDataPath, the per-version
                ' folder WinForms adds, so saved layouts are shared across application versions.
                ' Setting the property to "" or Nothing brings this default back on the next read.
                mUserLayoutSettingsFolder = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.UserAppDataPath)
            End If
            Return mUserLayoutSettingsFolder

        End Get
        Set(ByVal value As String)
            mUserLayoutSettingsFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Restores into the grid's MainView; a Nothing grid throws ArgumentNullException.
    ''' </summary>
    Public Shared Function RestoreXtraGridLayout(ByVal grid As GridControl, _
                                                 ByVal sysArgs As Interfaces.ISystemArguments, _
                                                 ByVal key As String, _
                                                 ByVal saveOption As GridLayoutPeserveOption, _
                                                 ByVal useCustomizedOptions As Boolean) As Boolean
      
        If grid Is Nothing Then Throw New ArgumentNullException("grid")
        Return RestoreXtraGridLayout(grid.MainView, sysArgs, key, saveOption, useCustomizedOptions)

    End Function

    ''' <summary>
    ''' Reads the layout saved under key and applies it, returning True when one was applied. It
    ''' returns False when nothing is stored, the file is missing, the registry read fails, or the
    ''' option is not handled. The current filter is captured first and, unless useCustomizedOptions
    ''' is True, put back afterwards, so the restored layout does not replace the filter in use.
    ''' </summary>
    Public Shared Function RestoreXtraGridLayout(ByVal gv As DevExpress.XtraGrid.Views.Base.BaseView, ByVal sysArgs As Interfaces.ISystemArguments, _
                                             ByVal key As String, _
                                             ByVal saveOption As GridLayoutPeserveOption, _
                                             ByVal useCustomizedOptions As Boolean) As Boolean
        If gv Is Nothing Then Throw New ArgumentNullException("gv")
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs")
        If String.IsNullOrEmpty(key) Then Throw New ArgumentNullException("key")

        ' Captured before the restore, because applying a layout also applies the filter saved
        ' with it.
        Dim currentFilter As String = UIHelper.DevExpressGrid.ActiveFilterString(gv)

        Select Case saveOption
            Case GridLayoutPeserveOption.SaveToAppUserRegistry
                Dim layoutXml As String = ""
                Try
                    ' A failed registry read counts as "no saved layout" instead of an error.
                    layoutXml = sysArgs.CoreApp.CurrentAppUser.UserRegistryGetText("XtraGridLayout", key)
                Catch ex As Exception
                    layoutXml = ""
                End Try

                ' An empty or whitespace-only value means nothing usable was stored, so the view
                ' is left untouched and False is returned.
                If Len(Trim(layoutXml)) = 0 Then
                    Return False
                End If

                Using stream As System.IO.Stream = StringToStream(layoutXml)
                    gv.RestoreLayoutFromStream(stream)
                End Using

            Case GridLayoutPeserveOption.SaveToFile
                Dim f As String = UserLayoutSettingsFolder
                f = System.IO.Path.Combine(f, key)
                f &= "_gridlayout.xml"
                If System.IO.File.Exists(f) Then
                    gv.RestoreLayoutFromXml(f)
                Else
                    Return False
                End If

            Case Else
                Return False
        End Select


        ' Putting back the captured filter keeps the filter in use; with useCustomizedOptions the
        ' saved layout's filter stays.
        If Not useCustomizedOptions Then
            UIHelper.DevExpressGrid.ActiveFilterString(gv) = currentFilter
        End If

        Return True

    End Function

#End Region 'GridControl Layout Save/Restore to AppUserRegistry

#Region "Functional Modules - Shutdown/Introduce"

    ''' <summary>
    ''' Keeps only the ASCII letters of the trimmed input, dropping spaces, digits, punctuation and
    ''' accented letters. Example: "Sales &amp; Marketing 2" becomes "SalesMarketing". An empty or
    ''' all-space input returns "".
    ''' </summary>
    Public Shared Function WordsToClassName(ByVal value As String) As String
        ' This function takes a cut/copy/pasted string from a Microsoft Office dialog and tries to 
        ' parse it into something that vb.net will accept as a enumerator member
        ' Non alphabetic characters are just stripped out

        value = Trim(value)
        If value.Length = 0 Then Return ""

        Dim c As String
        Dim i As Integer
        Dim s As String = ""

        For i = 1 To value.Length
            c = Mid(value, i, 1)
            ' Codes 65 to 90 are A to Z and 97 to 122 are a to z; characters outside these ranges
            ' are dropped.
            Select Case Asc(c)
                Case 65 To 90, 97 To 122
                    s &= c
            End Select
        Next

        Return s
    End Function

#End Region ' Functional Modules - Shutdown/Reintroduce

#Region "Display Messages"

    ''' <summary>
    ''' Shows an information message with an empty caption.
    ''' </summary>
    Public Shared Sub ShowMsg(ByVal text As String)
        ShowMsg(text, String.Empty)
    End Sub

    ''' <summary>
    ''' Both overloads end in MessageBoxHelper.MessageBoxShowInfo.
    ''' </summary>
    Public Shared Sub ShowMsg(ByVal text As String, ByVal caption As String)
        MessageBoxHelper.MessageBoxShowInfo(text, caption)
    End Sub

#End Region ' Display Messages

#Region "Form -- Get Existing Form"

    ''' <summary>
    ''' exampleForm is used only for its SingleInstanceFormArgs; the search itself runs through
    ''' GetExistingForms.
    ''' </summary>
    Public Shared Function GetExistingForm(Of TForm As BaseForms.BaseForm)(ByVal exampleForm As TForm, ByVal showIfFound As Boolean) As TForm
        ' Returns an existing form of this type with the same ContextID/SingleInstanceFormArgs that is open.
        ' If no form exists this method returns null.
        ' Optionally will unhide a hidden form or restore a minimied form to its original statle if showIfFound = True.
        Return GetExistingForm(Of TForm)(exampleForm.SingleInstanceFormArgs, showIfFound)

    End Function

    Public Shared Function GetExistingForm(Of TForm As BaseForms.BaseForm)(ByVal exampleForm As TForm, ByVal formArgs As String, ByVal showIfFound As Boolean) As TForm
        ' Returns an existing form of this type with the same formargs that is open.
        ' If no form exists this method returns null.
        ' Optionally will unhide a hidden form or restore a minimied form to its original statle if showIfFound = True.
        Return GetExistingForm(Of TForm)(formArgs, showIfFound)

    End Function

    ''' <summary>
    ''' Searches with an empty args string. VB's = treats Nothing and "" as equal, so forms whose
    ''' SingleInstanceFormArgs is Nothing or "" both match.
    ''' </summary>
    Public Shared Function GetExistingForm(Of TForm As BaseForms.BaseForm)(ByVal showIfFound As Boolean) As TForm
        ' Returns an existing form of this type with the same formargs that is open.
        ' If no form exists this method returns null.
        ' Optionally will unhide a hidden form or restore a minimied form to its original statle if showIfFound = True.
        Return GetExistingForm(Of TForm)(String.Empty, showIfFound)

    End Function

    Public Shared Function GetExistingForm(Of TForm As BaseForms.BaseForm)(ByVal formArgs As String, ByVal showIfFound As Boolean) As TForm
        ' Returns an existing form of this type with the formargs that is open.
        ' If no form exists this method returns null.
        ' Optionally will unhide a hidden form or restore a minimied form to its original statle if showIfFound = True.

        Dim formsFound As TForm() = GetExistingForms(Of TForm)(formArgs)
        ' When several forms match, the first in System.Windows.Forms.Application.OpenForms order is returned.
        If formsFound Is Nothing OrElse formsFound.Count = 0 Then
            Return Nothing
        End If

        ' First returns the first match in Application.OpenForms order.
        Dim existingForm As TForm = formsFound.First()
        If showIfFound Then
            existingForm.RestoreFormWindowState()
        End If

        Return existingForm

    End Function

    ''' <summary>
    ''' Brings f to the front. A minimized form is first restored through ShowWindow with
    ''' SW_RESTORE; any other state is only activated. A Nothing or disposed form is ignored, which
    ''' keeps f.Handle from being read on a form that is gone.
    ''' </summary>
    Public Shared Sub RestoreFormWindowState(ByVal f As Form)
        ' Restore and activate the form 
        If f Is Nothing OrElse f.IsDisposed Then Return

        If f.WindowState = FormWindowState.Minimized Then
            ShowWindow(f.Handle, SW_RESTORE)
        End If
        f.Activate()

    End Sub

    ''' <summary>
    ''' Predicate overload for any Form type. The first match is returned, and when showIfFound is
    ''' True it is restored and activated through RestoreFormWindowState.
    ''' </summary>
    Public Shared Function GetExistingForm(Of TForm As Form)(ByVal searchMethod As Func(Of TForm, Boolean), ByVal showIfFound As Boolean) As TForm
        ' Returns an existing form of this type and that satifies the searchmethod
        ' If no form exists this method returns null.
        ' Optionally will unhide a hidden form or restore a minimied form to its original statle if showIfFound = True.

        Dim formsFound As TForm() = GetExistingForms(Of TForm)(searchMethod)

        If formsFound Is Nothing OrElse formsFound.Count = 0 Then
            Return Nothing
        End If

        Dim existingForm As TForm = formsFound.First()

        If showIfFound Then
            RestoreFormWindowState(existingForm)
        End If
        Return existingForm

    End Function

    ''' <summary>
    ''' Every open, undisposed form of type TForm or a subclass of it.
    ''' </summary>
    Public Shared Function GetExistingForms(Of TForm As Form)() As TForm()
        Return GetExistingForms(Of TForm)(Function(f As TForm) True)

    End Function

    ''' <summary>
    ''' Matches forms whose SingleInstanceFormArgs equals formArgs by VB string equality, which is
    ''' case-sensitive under the default Option Compare Binary.
    ''' </summary>
    Public Shared Function GetExistingForms(Of TForm As BaseForms.BaseForm)(ByVal formArgs As String) As TForm()
        Return GetExistingForms(Of TForm)(Function(f As TForm) f.SingleInstanceFormArgs = formArgs)
    End Function

    ''' <summary>
    ''' Filters Application.OpenForms by type, skips disposed forms and applies searchMethod. It
    ''' returns Nothing, not an empty array, when no form matches, so callers test for Nothing.
    ''' Count and ToArray each run the query, so searchMethod is called twice per form and should
    ''' have no side effects.
    ''' </summary>
    Public Shared Function GetExistingForms(Of TForm As Form)(ByVal searchMethod As Func(Of TForm, Boolean)) As TForm()
        Dim sourceFormEnumerable As IEnumerable(Of TForm) = _
            From form2 In System.Windows.Forms.Application.OpenForms.OfType(Of TForm)() _
            Where Not form2.IsDisposed _
             AndAlso searchMethod(form2) _
            Select form2

        Dim foundForms As TForm()
        If sourceFormEnumerable Is Nothing OrElse sourceFormEnumerable.Count = 0 Then
            foundForms = Nothing
        Else
            foundForms = sourceFormEnumerable.ToArray()
        End If

        Return foundForms

    End Function

#End Region ' GetExistingForm

#Region "GridColumn NumericSummary Setup"

    ''' <summary>
    ''' Applies the display and summary settings held in the column's "NumericDisplayData" extended
    ''' property, in the form "format|summary". Example: "N2|Sum" gives the cell format "#,##0.00",
    ''' the summary format "{0:N2}", a Sum summary and a visible footer. Only N0, N2 and N3 change
    ''' formats. datColumn.Caption is used as the grid-column key, so it must match an existing grid
    ''' column.
    ''' </summary>
    Public Shared Sub NumericDisplayDataApplyToColumn(ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView, ByVal datColumn As DataColumn)
        ' Update to show to n.n.n format and the summary to the n.n.n

        If datColumn.ExtendedProperties.ContainsKey("NumericDisplayData") Then

            ' Split on "|"; the first part picks the number format and the optional second part
            ' picks the summary.
            Dim ext() As String = Split(datColumn.ExtendedProperties("NumericDisplayData").ToString(), "|")
            With gv.Columns(datColumn.Caption)
                Select Case ext(0)
                    Case "N0" ' Interger
                        .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        .DisplayFormat.FormatString = "n0"
                        .SummaryItem.DisplayFormat = "{0:N0}"
                    Case "N2"
                        .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        .DisplayFormat.FormatString = "#,##0.00"
                        .SummaryItem.DisplayFormat = "{0:N2}"

                    Case "N3"
                        .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        .DisplayFormat.FormatString = "#,##0.000"
                        .SummaryItem.DisplayFormat = "{0:N3}"

                End Select
                ' The summary part is applied even when the first part matched no format case.
                If ext.Length > 1 Then
                    Select Case ext(1)
                        Case "Sum"
                            ' The summary is tied to the column's own field so the Sum covers that
                            ' column's values.
                            .SummaryItem.FieldName = .FieldName
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            gv.OptionsView.ShowFooter = True

                    End Select
                End If
            End With
        End If
    End Sub

#End Region 'NumericSummary Setup


#Region "CurrentColors"
    ''' <summary>
    ''' Maps SystemColors.Control through the current default skin and returns the color the skin
    ''' uses in its place, for drawing that matches the active skin.
    ''' </summary>
    Public Shared Function GetCurrentSkinColor() As Color
        Return CommonSkins.GetSkin(DevExpress.LookAndFeel.UserLookAndFeel.Default).TranslateColor(SystemColors.Control)

    End Function
#End Region
End Class
