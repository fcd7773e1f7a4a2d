Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix
Imports Torvovia.WinUI.Helpers
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository

Namespace WelteLix
''' <summary>
''' Provides shared helpers for the generic edit and list forms and for data bound controls.
''' </summary>
''' <remarks></remarks>
Public Class Generic

    Public Shared Function ShowEditForm(
        visualAsmObject As Object,
        datObject As IRGDataObject,
        value As Object,
        Optional ByVal defaultValues As List(Of DefaultValue) = Nothing) As Form

        ' check for protected data object if id is NOT zero (0) or Empty Guid.
        '  Do not check if the id is zero as this means creating a new record
        Dim errMsg As String = String.Empty
        If DataObjectIsProtected(datObject, value, errMsg) Then

            ' A super admin user passes through to the edit form even when the record is
            ' protected. Every other user gets a warning and no form.
            If datObject.SysArgs.IsSuperAdminUser Then
                ' continue to edit form, cannot edit protected data
            Else
                MessageBoxHelper.MessageBoxShowWarn("Unable to edit a protected record.")
                Return Nothing
            End If

        ElseIf errMsg.Length > 0 Then
            MessageBoxHelper.MessageBoxShowErr(errMsg)
            Return Nothing
        End If

        Dim VisualAsm As Assembly = Assembly.GetAssembly(visualAsmObject.GetType)
        Dim ef As Form
        Try
            ' The dedicated form is looked up by the name "<assembly name>.<data object
            ' class>Edit". For example, a data object class "Customer" in assembly "App.UI"
            ' resolves to "App.UI.CustomerEdit". The namespace of the form must therefore equal
            ' the assembly name.
            Dim EditFormName As String = String.Format("{0}Edit", datObject.GetType.Name)
            Dim EditFormFullName As String = String.Format("{0}.{1}", VisualAsm.GetName.Name, EditFormName)
            Dim EditFormType As Type = VisualAsm.GetType(EditFormFullName)

            ' No dedicated edit form type exists, so use the generic edit form
            If EditFormType Is Nothing Then

                For i As Integer = 0 To System.Windows.Forms.Application.OpenForms.Count - 1

                    ' An open form counts as a match only by its Name. Any form named
                    ' "<class>Edit" is cast to GenericEditForm.
                    Select Case System.Windows.Forms.Application.OpenForms(i).Name

                        Case EditFormName
                            ' name has to match class name so that LAYOUT initialisation works
                            Dim fea As GenericEditForm =
                                DirectCast(System.Windows.Forms.Application.OpenForms(i), GenericEditForm)

                            ' Equals on boxed ids also compares their types. An Integer 5 does not
                            ' match a Long 5, so a new form would open for the same record.
                            If fea.Id.Equals(value) Then
                                If fea.WindowState = FormWindowState.Minimized Then
                                    fea.WindowState = FormWindowState.Normal
                                End If
                                fea.Activate()
                                fea.BringToFront()
                                Return System.Windows.Forms.Application.OpenForms(i)
                            Else
                                ' form is open for different data object id
                                fea = Nothing
                                ' Continue in case there are other forms that also match name
                            End If

                        Case Else
                            ' ignore otherwise
                    End Select
                Next

                ' The form name must be "<class>Edit" so that the open-form search above finds it
                ' next time.
                Dim ef2 As GenericEditForm =
                    New GenericEditForm(datObject.SysArgs) With {.Name = String.Format("{0}Edit", datObject.GetType.Name)}
                ef2.InitDataObject(datObject, VisualAsm)

                ' On this path visualAsmObject must be a Form. Any other object fails the cast, is
                ' reported by ShowErr, and the method returns Nothing. defaultValues is not passed
                ' to the generic form.
                ef2.OpenForm(value, CType(visualAsmObject, Form))
                Return ef2

            End If

            ' A dedicated edit form must have a constructor that takes only SysArgs, and a public
            ' OpenForm(value, defaultValues) method, because both are reached by reflection.
            Dim args() As Object = {datObject.SysArgs}
            Dim obj As Object = Activator.CreateInstance(EditFormType, args)
            Dim args2() As Object = {value, defaultValues}
            CallByName(obj, "OpenForm", CallType.Method, args2)
            ef = CType(obj, Form)

        Catch ex As Exception
            ShowErr(ex)
            ef = Nothing
        End Try
        Return ef
    End Function

    ''' <summary>
    ''' Determines if the GenericEdit for should open.
    ''' Protected records cannot be edited, according to the business rules. 
    ''' </summary>
    ''' <param name="datObject"></param>
    ''' <param name="id"></param>
    ''' <returns>Returns true if the record is protected (IsProtected = True). 
    ''' Returns false if the record could not be opened, 
    ''' OR a value of zero (0) was supplied by "id" (an empty new record)</returns>
    ''' <remarks>The class MUST HAVE a read/write boolean property specifically named "IsProtected"
    ''' The FetchRecord() method of the method also needs to have the value property for ID and 
    ''' IsProtected = False set as well to capture the state when Insert is active 
    '''  (i.e. the application needs to know IsProtected state for Insert (new data object id= 0 or NewGuid.Empty)</remarks>
    Private Shared Function DataObjectIsProtected(datObject As IRGDataObject, id As Object, ByRef errMsg As String) As Boolean
        If datObject Is Nothing Then Return False

        ' Only Guid.Empty or a boxed Integer zero counts as a new record and skips the check. An
        ' id of any other type, including a Long zero, goes on to OpenRecord.
        If TypeOf (id) Is Guid Then
            If id Is Nothing OrElse id.Equals(Guid.Empty) Then Return False
        Else ' assumed BIGINT (long)
            If TypeOf (id) Is Integer AndAlso CType(id, Integer) = 0 Then Return False
        End If

        Dim PropIsProtected = datObject.GetType().GetProperty("IsProtected", BindingFlags.Instance Or BindingFlags.Public)

        If PropIsProtected Is Nothing Then Return False

        ' VERY Important.
        '  Must open the record before calling IsProtected property as record needs to be loaded
        Dim oresult As IMethodResult = datObject.OpenRecord(id)
        If oresult.Result <> IMethodResult.MethodResultStatus.Complete Then
            errMsg = $"Unable to {datObject.ClassNameAsWords} record. {oresult.ErrorMessage}"
            Return False
        End If

        Return CBool(PropIsProtected.GetValue(datObject, Nothing))
    End Function

    ''' <summary>
    ''' Create generic list form from a generic list control.
    ''' </summary>
    ''' <param name="blc">The generic list control.</param>
    ''' <param name="leftPanelVisible">Defaults to False</param>
    ''' <returns></returns>
    ''' <remarks>The form is named after the data object class with the suffix "List"</remarks>
    Public Shared Function ShowListForm(
        blc As GenericListControl,
        Optional ByVal leftPanelVisible As Boolean = False,
        Optional ByVal mode As IGenericListControl.ListFormModeIndex = IGenericListControl.ListFormModeIndex.Normal,
        Optional ByVal selectMessageId As Long = 0) As GenericListForm
        blc.LeftPanelVisible = leftPanelVisible
        ' The form is named "<class>List" after the data object class.
        Dim lf As New GenericListForm(blc) With {.Name = String.Format("{0}List", blc.DataObject.GetType.Name)}
        lf.OpenForm(False)
        lf.Mode = mode

        blc.SelectMessageId = selectMessageId

        Return lf
    End Function

    ''' <summary>
    ''' Shows the list form.
    ''' </summary>
    ''' <param name="parentForm">The parent form.</param>
    ''' <param name="datObject">The data object being accessed.</param>
    ''' <param name="mode">The mode.</param>
    ''' <param name="selectMessageId">The id of the browse select record.</param>
    ''' <returns></returns>
    Public Shared Function ShowListForm(
        parentForm As Form,
        datObject As IRGDataObject,
        Optional ByVal mode As IGenericListControl.ListFormModeIndex = IGenericListControl.ListFormModeIndex.Normal,
        Optional ByVal selectMessageId As Long = 0,
        Optional ByVal propertyValues() As PropertyValue = Nothing) As GenericListForm
        Return ShowListForm(Assembly.GetAssembly(parentForm.GetType), datObject, mode, selectMessageId, propertyValues)
    End Function

    ''' <summary>
    ''' Shows the list form.
    ''' </summary>
    ''' <param name="visualAsmObject">The Parent Form or User Control. Or anything for that matter that can be passed to the method Assembly.GetAssembly</param>
    ''' <param name="datObject">The data object being accessed.</param>
    ''' <param name="mode">The mode that the list form will open in.</param>
    ''' <param name="selectMessageId">The id of the browse select record.</param>
    ''' <param name="propertyValues">The array of PROPERTY NAME and VALUE pairs used to seed the Search Defaults.  
    ''' Note these refer to the DATAOBJECT property names and not control names.</param>
    ''' <returns></returns>
    Public Shared Function ShowListForm(
        visualAsmObject As Object,
        datObject As IRGDataObject,
        Optional ByVal mode As IGenericListControl.ListFormModeIndex = IGenericListControl.ListFormModeIndex.Normal,
        Optional ByVal selectMessageId As Long = 0,
        Optional ByVal propertyValues() As PropertyValue = Nothing) As GenericListForm
        Return ShowListForm(Assembly.GetAssembly(visualAsmObject.GetType), datObject, mode, selectMessageId, propertyValues)
    End Function

    ''' <summary>
    ''' Create generic list form from the assembly of the UI element.
    ''' </summary>
    ''' <param name="visualAsm">The Assembly of the UI element.</param>
    ''' <param name="datObject">DO NOT use New. Use an instance of the data object class.</param>
    ''' <param name="selectMessageId">The browse select record id in the control instance.</param>
    ''' <returns></returns>
    ''' <remarks>The form is named after the data object class with the suffix "List"</remarks>
    Public Shared Function ShowListForm(
        visualAsm As Assembly,
        datObject As IRGDataObject,
        Optional ByVal mode As IGenericListControl.ListFormModeIndex = IGenericListControl.ListFormModeIndex.Normal,
        Optional ByVal selectMessageId As Long = 0,
        Optional ByVal propertyValues() As PropertyValue = Nothing) As GenericListForm

        ' The list control is built from the assembly, with the left and bottom panels hidden.
        Dim blc As New GenericListControl
        blc.Init(visualAsm, datObject)
        blc.LeftPanelVisible = False
        blc.BottomPanelVisible = False
        blc.MiddlePanel.BringToFront()

        Dim lf As New GenericListForm(blc)
        With lf
            .Name = String.Format("{0}List", blc.DataObject.GetType.Name)

            If propertyValues IsNot Nothing Then
                ' The search defaults are set while IsLoading is True, and IsLoading is lowered
                ' before OpenForm.
                .IsLoading = True
                For Each pv As PropertyValue In propertyValues
                    .SetControlValueByPropertyName(pv.PropertyName, pv.Value)
                Next
                .IsLoading = False
            End If

            .OpenForm(False)
            .Mode = mode
        End With

        blc.SelectMessageId = selectMessageId

        Return lf
    End Function

    Public Shared Function GetGenericEditForm(
        parentForm As Object,
        datObject As IRGDataObject) As GenericEditForm

        Dim AppAssembly As Assembly = Assembly.GetAssembly(parentForm.GetType)

        ' The form is only created and initialised here. The caller must open it.
        Dim ef As New GenericEditForm(datObject.SysArgs) With {.Name = String.Format("{0}Edit", datObject.GetType.Name)}
        ef.InitDataObject(datObject, AppAssembly)
        Return ef
    End Function

    Public Shared Function GetGenericListForm(
        parentForm As Object,
        datObject As IRGDataObject) As GenericListForm

        Dim bl As New GenericListControl
        bl.Init(parentForm, datObject)
        ' Unlike ShowListForm, this passes the parent object itself to Init and turns
        ' RestoreTemporaryLayoutEnabled on.
        bl.RestoreTemporaryLayoutEnabled = True
        bl.LeftPanelVisible = False
        bl.BottomPanelVisible = False
        Dim lf As New GenericListForm(bl)

        Return lf
    End Function

    Public Shared Function ControlGetValue(ctrl As Control) As Object
        ' DevExpress editors and rsBaseEdit editors expose EditValue. Any other control returns
        ' Nothing.
        If TypeOf (ctrl) Is BaseEdit Then
            Return CType(ctrl, BaseEdit).EditValue
        ElseIf TypeOf (ctrl) Is rsBaseEdit Then
            Return CType(ctrl, rsBaseEdit).EditValue
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' If blank then only select first item if it is not a zero (0). 
    ''' </summary>
    ''' <param name="ctrl"></param>
    Public Shared Sub SelectFirstItemInListIfOnlyOneNonZeroItem(
        ctrl As LookUpEdit)

        With ctrl.Properties
            If .DataSource Is Nothing Then Exit Sub
            If TypeOf (.DataSource) Is DataTable Then
                Dim Datatbl As DataTable = CType(.DataSource, DataTable)
                ' Only Int32 value members are handled. A data source that is not a DataTable, or
                ' any other column type, leaves the selection unchanged.
                Select Case Datatbl.Columns(.ValueMember).DataType.Name
                    Case "Int32"
                        Select Case Datatbl.Rows.Count
                            Case 0
                            Case 1
                                If CType(Datatbl.Rows(0).Item(.ValueMember), Integer) > 0 Then
                                    ctrl.EditValue = Datatbl.Rows(0).Item(.ValueMember)
                                End If
                            Case 2
                                ' With two rows where the first id is zero or less, that first row
                                ' is taken to be the null item, and the only real row is selected.
                                ' For example, the rows {0 "< None >", 7 "Main"} select 7.
                                If CType(Datatbl.Rows(0).Item(.ValueMember), Integer) <= 0 Then
                                    ctrl.EditValue = Datatbl.Rows(1).Item(.ValueMember)
                                End If
                            Case Else
                                ' do nothing
                        End Select

                End Select
            End If
        End With
    End Sub

    ''' <summary>
    ''' Bind the combo with data and select database value.
    ''' Stub method to isolate the widely used DataTable code.
    ''' </summary>
    Public Shared Sub ComboBoxBind(
        ctrl As Object,
        datTable As DataTable,
        e As Constants.addItemIndex,
        Optional ByVal colHeadersVisible As Boolean = True)

        ' A LookUpEdit takes colHeadersVisible. The ComboBox branch ignores it.
        If TypeOf (ctrl) Is LookUpEdit Then
            ComboBoxBind(CType(ctrl, LookUpEdit), datTable, e, colHeadersVisible)
        ElseIf TypeOf (ctrl) Is ComboBox Then
            ComboBoxBind(CType(ctrl, ComboBox), datTable, e)
        Else
            Throw New ArgumentException(
                String.Format("Type of {0} is not supported for {1}",
                              ctrl.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name))
        End If
    End Sub

#Disable Warning IDE1006 ' Naming Styles
    Public Shared Sub ComboBoxBind(
        ctrl As ComboBox,
        datTable As DataTable,
        e As Constants.addItemIndex)

        ' The call is fully qualified so that it reaches the Core.Data helper and not this class's
        ' AddItemToDataTable of the same name.
        If datTable IsNot Nothing Then Torvovia.Core.Data.AddItemToDataTable(datTable, e)
        With ctrl
            .DataSource = datTable
            If datTable Is Nothing Then Exit Sub
            ' A one-column table uses that same column for both display and value.
            If datTable.Columns.Count = 1 Then
                .DisplayMember = datTable.Columns(0).ColumnName
            Else
                .DisplayMember = datTable.Columns(1).ColumnName
            End If
            .ValueMember = datTable.Columns(0).ColumnName
        End With
    End Sub

    Public Shared Sub ComboBoxBind(
        ctrl As LookUpEdit,
        datTable As DataTable,
        e As Constants.addItemIndex,
        Optional ByVal colHeadersVisible As Boolean = True)

        If datTable IsNot Nothing Then Torvovia.Core.Data.AddItemToDataTable(datTable, e)

        DevExpressLookUpEditBindDataTable(ctrl.Properties, datTable, colHeadersVisible)
    End Sub

    Public Shared Sub ComboBoxBind(
        ctrl As ComboBox,
        datTable As DataTable)

        ComboBoxBind(ctrl, datTable, Constants.addItemIndex.NoItem)
    End Sub
#Enable Warning IDE1006 ' Naming Styles

    ''' <summary>
    ''' Fill a combobox
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="ctrl"></param>
    ''' <param name="szSelectCommandText"></param>
    ''' <remarks>3 column ID, codename, name</remarks>
    Public Shared Sub ComboBoxBind(
        sysArgs As ISystemArguments,
        ctrl As ComboBox,
        szSelectCommandText As String)

        ComboBoxBind(sysArgs, ctrl, szSelectCommandText, "< None >")
    End Sub

    ''' <summary>
    ''' Bind dataset to combo.
    ''' Sets the SelectedIndex property to 0 which triggers the SelectedIndexChanged Event to fire
    ''' </summary>
    ''' <param name="ctrl"></param>
    ''' <param name="szSelectCommandText"></param>
    ''' <remarks>Callers should set the SelectedIndex property to 0 which triggers the SelectedIndexChanged Event to fire</remarks>
    Public Shared Sub ComboBoxBind(
        sysArgs As ISystemArguments,
        ByRef ctrl As ComboBox,
        szSelectCommandText As String,
        szNullItemText As String)

        Dim dt As DataTable = DataSourceAsDataTableGet(sysArgs, szSelectCommandText, szNullItemText)

        With ctrl
            .DataSource = dt
            If dt IsNot Nothing Then
                .ValueMember = dt.Columns(0).ColumnName
                .DisplayMember = dt.Columns(1).ColumnName
            End If

        End With

        ' Selects the first row, which is the null item when szNullItemText is not empty.
        ctrl.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Bind dataset to combo.
    ''' Overloaded method that calls method that specifies the the column headers are visible
    ''' </summary>
    ''' <param name="ctrl"></param>
    ''' <param name="szSelectCommandText"></param>
    ''' <remarks>colHeadersVisible set to False</remarks>
    Public Shared Sub ComboBoxBind(
       sysArgs As ISystemArguments,
        ctrl As LookUpEdit,
        szSelectCommandText As String)

        ComboBoxBind(sysArgs, ctrl, szSelectCommandText, False, "< None >")
    End Sub

    ''' <summary>
    ''' Bind dataset to combo. Used for LookupEdit controls
    ''' Sets the ItemIndex property to 0 which triggers the SelectedIndexChanged Event to fire
    ''' </summary>
    ''' <param name="sysArgs" >The system arguments (configuration).</param>
    ''' <param name="ctrl">LookupEdit control</param>
    ''' <param name="szSelectCommandText">Select command text</param>
    ''' <param name="colHeadersVisible">True if column headers are visible</param>
    ''' <remarks>Callers should set the SelectedIndex property to 0 which triggers the SelectedIndexChanged Event to fire</remarks>
    Public Shared Sub ComboBoxBind(
        sysArgs As ISystemArguments,
        ByRef ctrl As LookUpEdit,
        szSelectCommandText As String,
        colHeadersVisible As Boolean,
        szNullItemText As String)
        Try
            Dim dt As DataTable = DataSourceAsDataTableGet(sysArgs, szSelectCommandText, szNullItemText)
            DevExpressLookUpEditBindDataTable(ctrl.Properties, dt, colHeadersVisible)
            ' Selects the first row, which is the null item when szNullItemText is not empty. Any
            ' failure is reported by ShowErr and not rethrown.
            ctrl.ItemIndex = 0
        Catch ex As Exception
            ShowErr(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Bind the combo with data and select database value.
    ''' Stub method to isolate the widely used DataTable code.
    ''' </summary>
    Public Shared Sub ComboBoxBind(
        ctrl As LookUpEdit,
        datTable As DataTable,
        colHeadersVisible As Boolean,
        e As Constants.addItemIndex)
        ComboBoxBind(ctrl, datTable, colHeadersVisible, Constants.GetNullItemTextByIndex(e))
    End Sub


    ''' <summary>
    ''' Bind the combo with data and select database value.
    ''' Stub method to isolate the widely used DataTable code.
    ''' </summary>
    ''' <remarks>Assumes 3 column table with ID, CodeName and Name 
    ''' Takes the DisplayMember based on the Generic Classname from the datObject</remarks>
    Public Shared Sub ComboBoxBind(
        ctrl As LookupEdit,
        datObject As IRGDataObject,
        e As Constants.addItemIndex)
        Dim args As IFilterArguments = datObject.CreateInstanceOfFilterArguments

        ComboBoxBind(ctrl, datObject.FetchListForComboControl(args), True, Constants.GetNullItemTextByIndex(e))
    End Sub

    ''' <summary>
    ''' Bind the combo with data and select database value.
    ''' Stub method to isolate the widely used DataTable code.
    ''' </summary>
    ''' <remarks>Assumes 3 column table with ID, CodeName and Name 
    ''' Takes the DisplayMember based on the Generic Classname from the datObject</remarks>
    Public Shared Sub ComboBoxBind(
        ctrl As LookupEdit,
        datObject As IRGDataObject,
        e As Constants.addItemIndex,
        args As IFilterArguments)

        ComboBoxBind(ctrl, datObject.FetchListForComboControl(args), True, Constants.GetNullItemTextByIndex(e))
    End Sub

    ''' <summary>
    ''' Bind the combo with data and select database value.
    ''' Stub method to isolate the widely used DataTable code.
    ''' </summary>
    ''' <remarks>Assumes 3 column table with ID, CodeName and Name 
    ''' Takes the DisplayMember based on the Generic Classname from the datObject</remarks>
    Public Shared Sub ComboBoxBind(
        ctrl As LookupEdit,
        datObject As IRGDataObject,
        colHeadersVisible As Boolean,
        e As Constants.addItemIndex,
        args As IFilterArguments)

        ComboBoxBind(ctrl, datObject.FetchListForComboControl(args), colHeadersVisible, Constants.GetNullItemTextByIndex(e))

    End Sub

    Public Shared Sub ComboBoxBind(
        ctrl As LookupEdit,
        datTable As DataTable,
        colHeadersVisible As Boolean,
        nullItemText As String)

        ' This does nothing when nullItemText is empty or the table is Nothing.
        NullItemAddToDataTable(datTable, nullItemText)

        DevExpressLookUpEditBindDataTable(ctrl.Properties, datTable, colHeadersVisible)

        ' Select the default first item
        ' Try-Catch block to recover on an empty datatable
        Try
            ' When a null item was added, this selects it (id 0). On an empty or Nothing table the
            ' exception is swallowed and EditValue is left as it was.
            ctrl.EditValue = datTable.Rows(0).Item(0)
        Catch
            ' do nothing
        End Try
    End Sub


    ''' <summary>
    ''' Return the ID of the selected item in a combo box, or zero if no selection.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function ComboBoxValueGet(ctrl As ComboBox) As Integer

        With ctrl
            If .SelectedIndex < 0 Then
                Return 0
            Else
                ' This reads column 0, not ValueMember, so the id must be the first column.
                Return CInt(CType(.SelectedItem, DataRowView).Row(0))
            End If
        End With
    End Function

    Public Shared Function ComboBoxInt16Get(ctrl As ComboBox) As Short

        With ctrl
            If .SelectedIndex < 0 Then
                Return 0
            Else
                Return CShort(CType(.SelectedItem, DataRowView).Row(0))
            End If
        End With
    End Function


    ''' <summary>
    ''' Set the ID of the combo line that matches.
    ''' </summary>
    ''' <param name="lueType">Requires the first column in the DataTable to be the ID</param>
    ''' <param name="value">ID</param>
    ''' <remarks></remarks>
    Public Shared Sub ComboBoxValueSet(
            lueType As DevExpress.XtraEditors.ComboBoxEdit, value As Integer)

        lueType.EditValue = value
    End Sub

    ''' <summary>
    ''' Return the ID of the selected item in the combo box
    ''' </summary>
    ''' <remarks>the select line is found by the value member</remarks>
    Public Shared Function ComboBoxValueGet(ctrl As LookUpEdit) As Integer

        Dim Value As Integer = 0
        Try ' To rescue an empty DataTable
            ' CInt turns Nothing into 0. DBNull or text that is not numeric throws and is caught,
            ' so callers always get 0 when there is no usable id. For example, "12" gives 12.
            Value = CInt(ctrl.EditValue)
        Catch
            Return 0
        End Try
        Return Value
    End Function

    ''' <summary>
    ''' Returns the named column value of the combo item selected in the Lookup Value
    ''' </summary>
    ''' <param name="ctrl">Type: LookupEdit</param>
    ''' <param name="columnName">Name of the column to access</param>
    ''' <returns>Returns zero if the data source is not set
    '''  or no row matches the edit value</returns>
    ''' <remarks></remarks>
    Public Shared Function ComboBoxValueGetByColumnName(
       ctrl As LookUpEdit,
       columnName As String) As Integer

        If ctrl.Properties.DataSource Is Nothing Then
            Return 0
        End If

        ' The row is found by the key in EditValue, not by the row index, so it follows the
        ' ValueMember column.
        Dim dr As DataRowView = CType(ctrl.Properties.GetDataSourceRowByKeyValue(ctrl.EditValue), DataRowView)

        If dr Is Nothing Then
            Return 0
        End If

        Return CType(dr(columnName), Integer)

    End Function

    ''' <summary>
    ''' Return the ID of the selected item in the combo box
    ''' </summary>
    ''' <param name="ctrl"></param>
    ''' <returns>Return the ID of the selected item in the combo box</returns>
    ''' <remarks></remarks>
    Public Shared Function ComboBoxValueGet(ctrl As ComboBoxEdit) As Integer

        Dim Value As Integer = 0
        Try ' To rescue an empty DataTable
            ' Same rule as the LookUpEdit overload: a failed conversion leaves Value at 0.
            Value = CInt(ctrl.EditValue)
        Catch
        End Try
        Return Value
    End Function

    Public Shared Function DateEditValueGet(
        ctrl As DateEdit,
        emptyOrMinValue As DateTime) As DateTime

        With ctrl
            ' An empty editor reads back as emptyOrMinValue. This pairs with DateEditValueSet,
            ' which clears the editor for that same value.
            If .EditValue Is Nothing Then
                Return emptyOrMinValue
            End If
            Return .DateTime
        End With

    End Function

    Public Shared Sub DateEditValueSet(
        ctrl As DateEdit,
        value As DateTime,
        emptyOrMinValue As DateTime)

        With ctrl
            ' The sentinel value clears the editor. For example, DateTime.MinValue shows as an
            ' empty date and reads back as DateTime.MinValue.
            If value = emptyOrMinValue Then
                .EditValue = Nothing
            Else
                .DateTime = value
            End If
        End With

    End Sub

    Public Shared Function DateEditValueGet(ctrl As DateEdit) As DateTime
        Return DateEditValueGet(ctrl, DateTime.MinValue)
    End Function

    Public Shared Sub DateEditValueSet(
        ctrl As DateEdit, value As DateTime)

        DateEditValueSet(ctrl, value, DateTime.MinValue)
    End Sub

    ''' <summary>
    ''' Returns the ID of the combo item selected in the Lookup Value.
    ''' </summary>
    ''' <param name="ctrl">LookupEdit control</param>
    ''' <returns>Returns the ID of the selected item in the combo box. Zero is returned if the 
    ''' there is an error.</returns>
    ''' <remarks></remarks>
    Public Shared Function LookUpEditValueGet(ctrl As LookUpEdit) As Integer

        Dim Value As Integer
        Try ' To rescue an empty DataTable
            ' Nothing becomes 0, and DBNull or text that is not numeric is caught and gives 0.
            Value = CInt(ctrl.EditValue)
        Catch
            Return 0
        End Try
        Return Value

    End Function

    Public Shared Sub LookUpEditValueSet(
        ctrl As LookUpEdit, value As Integer)
        ctrl.EditValue = value
    End Sub

    ''' <summary>
    ''' Return the ID of the selected item in the combo box
    ''' </summary>
    ''' <param name="ctrl">Name of the combobox control</param>
    ''' <returns></returns>
    ''' <remarks>The ID is assumed to be column 0 of the underlying dataset.</remarks>
    Public Shared Function ComboBoxValueGetString(ctrl As ComboBox) As String

        With ctrl
            If .SelectedIndex < 0 Then
                Return ""
            Else
                Return CStr(CType(.SelectedItem, DataRowView).Row(0))
            End If
        End With

    End Function


    Public Shared Function ComboBoxValueGetString(ctrl As LookUpEdit) As String

        With ctrl
            ' ItemIndex below zero means no row is selected, which returns "".
            If .ItemIndex < 0 Then
                Return ""
            Else
                Return CStr(CType(.GetSelectedDataRow(), DataRowView).Row(0))
            End If
        End With

    End Function

    ''' <summary>
    ''' Return the value of the field with the given name based on the current selection.
    ''' </summary>
    ''' <remarks>The underlying dataset must contain the named field.</remarks>
    Public Shared Function ComboBoxValueGet(
        cmb As ComboBox,
        szFieldName As String) As Object

        With cmb
            If .SelectedIndex > -1 Then
                Return CType(.SelectedItem, DataRowView).Row(szFieldName)
            Else
                Return Nothing
            End If
        End With

    End Function


    ''' <summary>
    ''' Return the value of the field with the given name based on the current selection.
    ''' </summary>
    ''' <remarks>The underlying dataset must contain the named field.</remarks>
    Public Shared Function ComboBoxValueGet(
       ctrl As LookUpEdit,
       columnName As String) As Object

        Dim dr As DataRowView = CType(ctrl.GetSelectedDataRow(), DataRowView)

        If dr Is Nothing Then
            Return Nothing
        End If

        Return dr(columnName)

    End Function


    Public Shared Sub ComboBoxInt16Set(
        ctrl As ComboBox, value As Int16)
        ' The Int16 value widens to Integer and goes through the same column 0 search.
        ComboBoxValueSet(ctrl, value)
    End Sub

    ''' <summary>
    ''' Set the combo to the line with the given ID value.
    ''' The ID is expected to be in the first column of the dataset.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub ComboBoxValueSet(
        ctrl As ComboBox,
        value As Integer)

        Dim DRV As DataRowView, DR As DataRow
        Dim Index As Integer

        With ctrl
            Try
                .BeginUpdate()
                ' The selection is cleared first, so when nothing matches, nothing is selected.
                .SelectedIndex = -1
                Dim Count As Integer = .Items.Count - 1
                If Count > -1 Then
                    ' The type is read from the ValueMember column, but matching compares column
                    ' 0, so the ValueMember should be column 0.
                    Select Case CType(ctrl.DataSource, DataTable).Columns(ctrl.ValueMember).DataType.Name
                        Case "String" ' must be a string based code
                            For Index = 0 To Count
                                DR = CType(.Items(Index), DataRowView).Row
                                If DR.Item(0).GetType.ToString.Equals("System.String") Then
                                    If CStr(DR.Item(0)) = CStr(value) Then
                                        .SelectedIndex = Index
                                        Exit For
                                    End If
                                End If
                            Next
                        Case "Int32"
                            For Index = 0 To Count
                                DRV = CType(.Items(Index), DataRowView)
                                DR = DRV.Row
                                ' DBNull ids are skipped so they cannot throw in CInt.
                                If Not IsDBNull(DR.Item(0)) Then
                                    If CInt(DR.Item(0)) = value Then
                                        .SelectedIndex = Index
                                        Exit For
                                    End If
                                End If
                            Next
                        Case Else
                            ' Other id types are matched through their text. For example, an Int64
                            ' 42 gives "42" and then 42.
                            For Index = 0 To Count
                                DR = CType(.Items(Index), DataRowView).Row
                                If CInt(DR.Item(0).ToString) = value Then
                                    .SelectedIndex = Index
                                    Exit For
                                End If
                            Next
                    End Select
                End If
                ' EndUpdate runs on both the success path and the error path, so the repaint
                ' suspended by BeginUpdate is always resumed.
                .EndUpdate()
            Catch ex As Exception
                ShowErr(ex)
                .EndUpdate()
            End Try
        End With

    End Sub

    Public Shared Sub ComboBoxValueSet(Of T)(
        ctrl As LookUpEdit, value As T)
        ctrl.EditValue = value
    End Sub
    ''' <summary>
    ''' Set the combo to the line with the given ID value.
    ''' The ID is expected to be in the first column of the dataset.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub ComboBoxValueSetString(
        ctrl As ComboBox,
        value As String)

        Dim Index As Integer

        With ctrl
            .SelectedIndex = -1
            Dim Count As Integer = .Items.Count - 1
            For Index = 0 To Count
                ' The compare is exact and case sensitive. When nothing matches, SelectedIndex
                ' stays -1.
                If CStr(CType(.Items(Index), DataRowView).Row(0)) = value Then
                    .SelectedIndex = Index
                    Exit For
                End If
            Next
        End With

    End Sub

    Public Shared Sub ComboBoxValueSetString(
        ctrl As DevExpress.XtraEditors.LookUpEdit,
        value As String)

        Dim Index As Integer
        Dim datTable As DataTable = Nothing

        ' Only DataTable and DataSet data sources are supported
        Try
            Dim errMsg As String = "Type: " &
                ctrl.Properties.DataSource.GetType.ToString & " not expected"
            If ctrl.Properties.DataSource.GetType.ToString = "System.Data.DataTable" Then
                datTable = CType(ctrl.Properties.DataSource, DataTable)
            ElseIf ctrl.Properties.DataSource.GetType.ToString = "System.Data.DataSet" Then
                 ' For a DataSet only the first table is searched.
                 datTable = CType(ctrl.Properties.DataSource, DataSet).Tables(0)
            Else
                Throw New Exception(errMsg)
            End If
        Catch ex As Exception
            ShowErr(ex)
            Exit Sub
        End Try

        With ctrl
            .ItemIndex = -1
            Dim Count As Integer = datTable.Rows.Count - 1
            For Index = 0 To Count
                Dim DR As DataRow = datTable.Rows(Index)
                If DR IsNot Nothing Then
                    ' The compare is exact and case sensitive. On a match, EditValue takes the raw
                    ' cell, so it keeps the column's type.
                    If CStr(DR(0)).Equals(value) Then
                        .EditValue = DR.Item(0)
                        Exit Sub
                    End If
                End If
            Next
        End With
        ' When no row matches, the first row is selected, which is the null item if one was added.
        ctrl.ItemIndex = 0

    End Sub

    ''' <summary>
    ''' Add a blank line at the start of a bindable DataTable.
    ''' </summary>
    ''' <remarks>This procedure should be called before binding a DataTable to
    ''' a visible control for data selection. It adds a blank line at the start
    ''' of the collection, thereby ensuring a row is never Nothing</remarks>
    Public Shared Sub AddItemToDataTable(ByVal datTable As DataTable, ByVal e As Constants.addItemIndex)
        AddItemToDataTable(datTable, Constants.GetNullItemTextByIndex(e))
    End Sub

    Public Shared Sub AddItemToDataTable(
        ByRef MyDataTable As DataTable, addItemText As String)

        ' The table must not be Nothing. Unlike NullItemAddToDataTable, this also runs when
        ' addItemText is empty.
        Dim DR As DataRow = MyDataTable.NewRow()
        Dim ColCount As Integer = MyDataTable.Columns.Count

        ' A one-column table gets the text as its only value. Otherwise column 0 gets 0 as the id.
        If ColCount = 1 Then ' One column only
            DR(0) = addItemText
        Else
            DR(0) = 0 ' Primary Key
            For C As Integer = 1 To MyDataTable.Columns.Count - 1
                Select Case MyDataTable.Columns(C).DataType.ToString
                    Case "System.String"
                        DR(C) = addItemText
                    Case "System.DateTime"
                        DR(C) = DateTime.MinValue
                    Case Else
                        ' A column that cannot take 0 keeps its default value.
                        Try
                            DR(C) = 0
                        Catch
                            ' do nothing as we are Data Generic and have NO choice
                        End Try
                End Select
            Next
        End If
        MyDataTable.Rows.InsertAt(DR, 0)
    End Sub

    ''' <summary>
    ''' Takes data grid views data table (datatable) to be added to the drop down.
    ''' Loops to add column 
    ''' </summary>
    ''' <param name="ctrl">The RepositoryItemLookUpEdit of the LookupEdit control</param>
    ''' <param name="datTable">The DataTable to be added to the drop down.</param>
    ''' <param name="colHeadersVisible">True for the column headers to be visible.
    ''' False for otherwise.</param>
    ''' <remarks>May be called from within a RepositoryItemLookupEdit 
    ''' The 1st column is the ID and the Second Column the visible NAME ( not to be confused with 
    ''' the relational database Name attribute of SQL data types.).
    ''' For Example, Parts Type VISIBLE and VALUEMEMBER columns
    ''' ID[ValueMember], CodeName,Name[DisplayMember]. Every column after the first
    ''' is added to the drop down.
    ''' No internal call to NullItemAddToDataTable(,) as this should be done in the method that calls this one.
    ''' </remarks>
    Public Shared Sub DevExpressLookUpEditBindDataTable(
        ByRef ctrl As RepositoryItemLookUpEdit,
        datTable As DataTable,
        colHeadersVisible As Boolean)

        With ctrl
            ' An empty NullText makes an unmatched or null EditValue show as blank.
            .NullText = String.Empty
            If datTable Is Nothing Then
                .DataSource = Nothing
            Else
                .DataSource = datTable
                .ValueMember = datTable.Columns(0).ColumnName
                ' The table needs at least two columns. Column 0 is the value, and column 1 is the
                ' text shown in the edit box.
                .DisplayMember = datTable.Columns(1).ColumnName
                .PopulateColumns()
                ' Only the columns after column 0 are re-added, so the id column never shows in
                ' the drop down.
                .Columns.Clear()

                If datTable.Columns.Count > 1 Then
                    For C As Integer = 1 To datTable.Columns.Count - 1 ' first column is value
                        .Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(datTable.Columns(C).ColumnName))
                    Next

                End If
                .ShowHeader = colHeadersVisible
                .BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
                .BestFit()
            End If

        End With

    End Sub

    Public Shared Sub DevExpressLookUpEditBindDataTable(
        ByRef ctrl As LookUpEdit,
        datTable As DataTable,
        colHeadersVisible As Boolean)

        DevExpressLookUpEditBindDataTable(ctrl.Properties, datTable, colHeadersVisible)

    End Sub


    ''' <summary>
    ''' Pack the results of the SQL statement into a table.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function DataSourceAsDataTableGet(
        sysArgs As ISystemArguments, szSelectCommandText As String, Optional szNullItemText As String = "") As DataTable

        Dim datSet As DataSet = Torvovia.Core.Data.ExecuteDataSet(sysArgs, Nothing, szSelectCommandText)
        Dim datTable As DataTable
        ' Copy the table so that changes in the code do not link back to the database.
        If datSet IsNot Nothing Then
            datTable = datSet.Tables(0)
            NullItemAddToDataTable(datTable, szNullItemText)
            ' The null item is added before the copy, so the returned detached table includes it.
            ' With the default "" no item is added.
            Return datTable.Copy
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Add a blank item to the TOP of a table so that it may be connected to a combo box with no zero row.
    ''' </summary>
    Public Shared Sub NullItemAddToDataTable(ByVal datTable As DataTable, ByVal e As Constants.addItemIndex)
        NullItemAddToDataTable(datTable, Constants.GetNullItemTextByIndex(e))
    End Sub

    ''' <summary>
    ''' Add a blank item to the TOP of a table so that it may be connected to a combo box with no zero row.
    ''' </summary>
    ''' <remarks>If the null item text is empty or the table is Nothing then no changes are made and no error occurs</remarks>
    Public Shared Sub NullItemAddToDataTable(
        ByRef MyDataTable As DataTable, szNullItemText As String)

        If Len(szNullItemText) = 0 OrElse MyDataTable Is Nothing Then Exit Sub

        Dim DR As DataRow = MyDataTable.NewRow()

        With DR
            ' Column 0 must accept the number 0 as the id of the null item.
            .Item(0) = 0

            ' Column 1 gets the null text only when it is a String, and 0 when it is Int16 or
            ' Int32. Any other type keeps its default value.
            Select Case MyDataTable.Columns(1).DataType.Name
                Case "String"
                    .Item(1) = szNullItemText
                Case "Int16", "Int32"
                    .Item(1) = 0
            End Select

            If MyDataTable.Columns.Count > 2 Then
                For C As Integer = 2 To MyDataTable.Columns.Count - 1
                    ' Extra Int16 and Int32 columns get 0 and String columns get "". Other types
                    ' keep their default, which is DBNull unless the column sets a default.
                    Select Case MyDataTable.Columns(C).DataType.Name
                        Case "Int16", "Int32"
                            .Item(C) = 0
                        Case "String"
                            .Item(C) = ""
                    End Select

                Next
            End If
        End With

        ' Inserted at index 0 so the null item is always the first row.
        MyDataTable.Rows.InsertAt(DR, 0)
    End Sub

    ''' <summary>
    ''' Make the names of fields nicer to read or display on the screen.
    ''' </summary>
    ''' <param name="szCodeName"></param>
    ''' <returns>The field name split into words</returns>
    ''' <remarks>A leading "fld" and a trailing " ID" are removed.</remarks>
    Public Shared Function ToWords(ByVal szCodeName As String) As String

        If Len(szCodeName) = 0 Then Return "" ' No Code name return nothing
        Dim szResult As String = ""
        ' If starts with FLD then remove it
        ' should not be field but its an old standard
        If szCodeName.ToLower.StartsWith("fld") Then szCodeName = Mid(szCodeName, 4)

        Dim found As Boolean ' Did we find an uppercase letter, 
        ' i.e. indicator for beginning of a word

        For Index As Integer = 1 To szCodeName.Length
            Dim Letter As String
            Letter = Mid(szCodeName, Index, 1)
            Dim ascVal As Integer = Asc(Letter)

            ' Only A to Z start a word. A run of capitals stays together because found stays True
            ' until a non-capital letter appears. For example, "OrderNo" becomes "Order No", and
            ' "HTMLParser" stays "HTMLParser".
            If ascVal >= 65 AndAlso ascVal <= 90 Then
                If found Then
                    szResult = szResult & Letter
                Else
                    szResult = szResult & " " & Letter
                    found = True
                End If
            Else
                found = False
                szResult = szResult & Letter
            End If
        Next

        ' trim spaces
        ' Lets not use ID as a word, it is an abbreviation
        szResult = Trim(szResult)
        If UCase(szResult) = "ID" Then
            ' do not remove "Id" if only ID
        ElseIf Right(UCase(szResult), 3) = " ID" Then
            ' Drops a trailing " ID" left by the word split. For example, "fldCustomerID" becomes
            ' "CustomerID", then " Customer ID", then "Customer". A name that is only "ID" is kept
            ' as it is.
            szResult = Left(szResult, Len(szResult) - 3)
        End If
        Return Trim(szResult)

    End Function


    Public Class ExtendedProperties

        Public Const NumericDisplayData As String = "NumericDisplayData"
        Public Const TextAlignment As String = "TextAlign" ' In DevExpress is BaseEdit.TextAlign
    End Class

End Class
End Namespace
