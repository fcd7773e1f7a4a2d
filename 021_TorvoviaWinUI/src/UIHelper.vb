' Binds lists of Dapper business models to DevExpress lookup editors. The model's combo list is
' fetched through filter arguments and bound to the editor. Popup columns are generated from the
' model's properties, the first being the hidden key and the second the display text. An addItem
' placeholder goes at index 0, either as a new model instance or, for an empty list, as a one-row
' generic table.
Imports Torvovia.Core.Data
Imports Dapper
Imports Microsoft.Practices.EnterpriseLibrary
Imports Torvovia.Interfaces
Imports Torvovia.Core.WelteLix
Imports DevExpress.XtraEditors

Partial Public Class UIHelper

    'This module contains routines to support working with Dapper business classes

    Public Shared Sub BindDapperObjectToComboControl(ByVal dapperObject As IDapperBusinessObject,
                                                    ByVal fargs As IDapperFilterArguments,
                                                    ByVal ctrl As DevExpress.XtraEditors.LookUpEdit,
                                                    Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Constants.addItemIndex.selectItem)
        ' Refresh repaints the editor after its repository item has been rebound.
        BindDapperObjectToComboControl(dapperObject, fargs, ctrl.Properties, addItem)
        ctrl.Refresh()
    End Sub

    Public Shared Sub BindDapperObjectToComboControl(ByVal dapperObject As IDapperBusinessObject,
                                                    ByVal fargs As IDapperFilterArguments,
                                                    ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                    Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Constants.addItemIndex.selectItem)

        ' Filter arguments are created when none are given. The addItem choice is stored on them
        ' for the fetch, and binding then uses noItem so no second placeholder is added here.
        If fargs Is Nothing Then fargs = dapperObject.CreateFilterArguments
        fargs.AddItem = addItem
        BindListToComboControl(dapperObject.FetchListForComboControl(fargs).AsList(), ctrl, Constants.addItemIndex.noItem)

    End Sub

    Public Shared Sub BindListToComboControl(ByVal models As System.Collections.IList,
                                             ByVal ctrl As DevExpress.XtraEditors.LookUpEdit,
                                             ByVal additem As Constants.addItemIndex)

        ' Binds through the editor's Properties, then repaints it.
        BindListToComboControl(models, ctrl.Properties, additem)
        ctrl.Refresh()
    End Sub

    ''' <summary>
    ''' Maps each addItem choice to its display text. noItem and any unmapped value give "".
    ''' </summary>
    Private Shared Function GetAddItemText(ByVal additem As Constants.addItemIndex) As String
        Dim newItemText As String = String.Empty
        Select Case additem
            Case Constants.addItemIndex.blankItem : newItemText = "< Any >"
            Case Constants.addItemIndex.selectItem : newItemText = "< Select >"
            Case Constants.addItemIndex.nullItem : newItemText = "< None >"
            Case Constants.addItemIndex.rowadded : newItemText = "< New >"
        End Select
        Return newItemText
    End Function

    ''' <summary>
    ''' Binds models to the repository item; a Nothing list changes nothing. An empty list with a
    ''' placeholder choice binds a one-row generic table of 0 and the text. Otherwise the list
    ''' itself is bound, columns are generated from it, and a placeholder model is inserted at index
    ''' 0 of the caller's list, so the list must allow Insert.
    ''' </summary>
    Public Shared Sub BindListToComboControl(ByVal models As System.Collections.IList,
                                             ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                             ByVal additem As Constants.addItemIndex)

        With ctrl
            If models IsNot Nothing Then
                Dim additemtext As String = GetAddItemText(additem)
                If models.Count = 0 And additem <> Constants.addItemIndex.noItem Then
                    Dim dt As DataTable
                    dt = CreateGenericDataTable("dtSingleAddItem")
                    AddGenericDataRow(dt, 0, additemtext)
                    ' DataSource is cleared first so the next assignment counts as a change, even
                    ' when the same list instance is passed again.
                    .DataSource = Nothing
                    .DataSource = dt
                Else
                    .DataSource = Nothing
                    .DataSource = models
                End If
                ' Old columns are dropped and PopulateColumns generates new ones from the bound
                ' source's properties, so the column set follows the current model type.
                .Columns.Clear()
                ctrl.ForceInitialize()
                ctrl.PopulateColumns()
                If .Columns.Count = 1 Then
                    .ValueMember = ctrl.Columns.FirstOrDefault.FieldName
                    .DisplayMember = .ValueMember
                Else
                    ' With several columns, the first property is the hidden key and the second is
                    ' shown as the display text.
                    .ValueMember = ctrl.Columns.FirstOrDefault.FieldName
                    ctrl.Columns(.ValueMember).Visible = False
                    .DisplayMember = ctrl.Columns.Skip(1).FirstOrDefault.FieldName
                End If
                ' The header is shown only when at least two visible columns remain, that is three
                ' or more properties in all.
                If ctrl.Columns.Count > 1 Then
                    If ctrl.Columns.Count > 2 Then
                        ctrl.ShowHeader = True
                    Else
                        ctrl.ShowHeader = False
                    End If
                End If
                If (additem <> Constants.addItemIndex.noItem) And (models.Count > 0) Then
                    Dim o As Object
                    ' The placeholder is a new instance of the first model's type, so that type
                    ' needs a parameterless constructor. Its key property is set to 0, which must
                    ' be an Integer-typed property for SetValue to accept the boxed Integer.
                    o = Activator.CreateInstance(models.Item(0).GetType)
                    o.GetType.GetProperty(.ValueMember).SetValue(o, 0)
                    If .DisplayMember <> .ValueMember Then
                        Dim dispColPi As System.Reflection.PropertyInfo = o.GetType.GetProperty(.DisplayMember)
                        ' The placeholder text is written only into a String display property;
                        ' other display types keep their defaults.
                        If dispColPi.PropertyType.Name = "String" Then dispColPi.SetValue(o, additemtext)
                    End If
                    ' The placeholder is inserted after the columns were generated, and it goes
                    ' into the caller's own list.
                    models.Insert(0, o)
                End If
                .NullText = String.Empty
                .BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
                ctrl.BestFit()
            End If
        End With

    End Sub

End Class
