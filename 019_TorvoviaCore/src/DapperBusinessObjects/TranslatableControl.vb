' Business object for records that describe a translatable control type: the control type plus the
' names of its text, enabled, visible, name and child-controls properties, a key value member and
' a user-control flag. It builds on BaseDapperBusinessObject and fills in the model, defaults,
' writable-field list, mapping from query rows and validation rules. List fetches go through query
' classes built with the same SysArgs and DbTransaction. ControlType works as a unique key:
' database validation rejects a second record with the same value, and OpenRecordByControlType
' opens a record by it. Child deletion and reactivation do nothing and report success.
Imports Torvovia.Core.DapperEntityModels
Imports Torvovia.Interfaces

Namespace DapperBusinessObjects
    Partial Public Class TranslatableControl
        Inherits BaseDapperBusinessObject(Of Integer, TranslatableControlModel)

#Region "New Code Section"

        ''' <summary>
        ''' The optional transaction goes to the base, and the list queries later receive it through
        ''' DbTransaction. Unlike AddNew, SetDefaults is not called here.
        ''' </summary>
        Public Sub New(sysArgs As ISystemArguments, Optional ByVal dbTrans As Global.System.Data.Common.DbTransaction = Nothing)
            MyBase.New(sysArgs, dbTrans)

            Model = New TranslatableControlModel

        End Sub

#End Region

#Region "Code Section"

        ''' <summary>
        ''' After this call all seven string fields are empty, so ValidateRecord on an untouched new
        ''' record returns seven errors.
        ''' </summary>
        Public Overrides Sub AddNew()
            Model = New TranslatableControlModel
            SetDefaults()

        End Sub

        ''' <summary>
        ''' There are no child records, so the result is always Success.
        ''' </summary>
        Public Overrides Function DeleteChildren(id As Object) As IMethodResult
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Function

        ''' <summary>
        ''' Deletion is never blocked: Success is returned whatever id or ignoreWarnings is passed.
        ''' </summary>
        Public Overrides Function DeleteRecordOk(id As Object, ignoreWarnings As Boolean) As IMethodResult
            Dim ok = New MethodResult(IMethodResult.MethodResultStatus.Success)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Function

        ''' <summary>
        ''' A Nothing filter is replaced with the base's default arguments before the combo query
        ''' runs.
        ''' </summary>
        Public Overrides Function FetchListForComboControl(fArgs As IDapperFilterArguments) As IEnumerable(Of Object)
            If fArgs Is Nothing Then fArgs = MyBase.CreateFilterArguments()

            Dim query As New DapperQueries.TranslatableControl.FetchListForComboControlQuery(SysArgs, DbTransaction)

            Return query.Execute(fArgs)
        End Function

        ''' <summary>
        ''' The same Nothing fallback applies as for the combo list.
        ''' </summary>
        Public Overrides Function FetchListForListControl(Optional args As IDapperFilterArguments = Nothing) As ComponentModel.IBindingList
            If args Is Nothing Then args = MyBase.CreateFilterArguments()

            Dim query As New DapperQueries.TranslatableControl.FetchListQuery(SysArgs, DbTransaction)

            Return query.Execute(args)
        End Function

        ''' <summary>
        ''' Starts from the nine candidate columns and drops any the base reports as read-only.
        ''' Except also removes duplicates. For example, if the base lists "TranslatableControlID"
        ''' as read-only, the other eight names remain.
        ''' </summary>
        Public Overrides Function GetListOfWritableFields() As List(Of String)
            Return (New List(Of String) From
                    {"TranslatableControlID",
                     "ControlType",
                     "ChildControlsProperty",
                     "TextProperty",
                     "EnabledProperty",
                     "VisibleProperty",
                     "NameProperty",
                     "KeyValueMember",
                     "IsUserControl"}).Except(MyBase.GetListOfReadOnlyFields()).ToList()

        End Function

        ''' <summary>
        ''' Builds a separate model by column name and leaves Model untouched. Each Value is
        ''' assigned through implicit conversion to the model property's type.
        ''' </summary>
        Public Overrides Function PopulateModelFromQueryModel(qm As IDapperQueryModel) As IDapperEntityModel

            Dim model As New TranslatableControlModel
            SetDefaults(model)

            model.TranslatableControlID = qm.GetMappedFieldValue("TranslatableControlID").Value
            model.ControlType = qm.GetMappedFieldValue("ControlType").Value
            model.ChildControlsProperty = qm.GetMappedFieldValue("ChildControlsProperty").Value
            model.TextProperty = qm.GetMappedFieldValue("TextProperty").Value
            model.EnabledProperty = qm.GetMappedFieldValue("EnabledProperty").Value
            model.VisibleProperty = qm.GetMappedFieldValue("VisibleProperty").Value
            model.NameProperty = qm.GetMappedFieldValue("NameProperty").Value
            model.KeyValueMember = qm.GetMappedFieldValue("KeyValueMember").Value
            model.IsUserControl = qm.GetMappedFieldValue("IsUserControl").Value

            Return model

        End Function

        Public Overrides Function ReActivateChildren(id As Object, deletedDate As Date) As IMethodResult
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Function

        ''' <summary>
        ''' Sets only the strings and the flag; TranslatableControlID keeps its current value.
        ''' </summary>
        Public Overrides Sub SetDefaults(ByRef model As TranslatableControlModel)
            With model
                .ControlType = ""
                .ChildControlsProperty = ""
                .TextProperty = ""
                .EnabledProperty = ""
                .VisibleProperty = ""
                .NameProperty = ""
                .KeyValueMember = ""
                .IsUserControl = False

            End With
        End Sub

        ''' <summary>
        ''' Checks only the in-memory Model and collects every failure instead of stopping at the
        ''' first. A field that is Nothing or empty adds one result. IsUserControl is not checked.
        ''' </summary>
        Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
            Dim errs As New List(Of IValidateRecordResult)

            If String.IsNullOrEmpty(Model.ControlType) Then
                errs.Add(New ValidateRecordResult("ControlType", "Control Type must be specified."))
            End If

            If String.IsNullOrEmpty(Model.ChildControlsProperty) Then
                errs.Add(New ValidateRecordResult("ChildControlsProperty", "Child Controls Property must be specified."))
            End If

            If String.IsNullOrEmpty(Model.TextProperty) Then
                errs.Add(New ValidateRecordResult("TextProperty", "Text Property must be specified."))
            End If

            If String.IsNullOrEmpty(Model.EnabledProperty) Then
                errs.Add(New ValidateRecordResult("EnabledProperty", "Enabled Property must be specified."))
            End If

            If String.IsNullOrEmpty(Model.VisibleProperty) Then
                errs.Add(New ValidateRecordResult("VisibleProperty", "Visible Property must be specified."))
            End If

            If String.IsNullOrEmpty(Model.NameProperty) Then
                errs.Add(New ValidateRecordResult("NameProperty", "Name Property must be specified."))
            End If

            If String.IsNullOrEmpty(Model.KeyValueMember) Then
                errs.Add(New ValidateRecordResult("KeyValueMember", "Key Value Member must be specified."))
            End If

            Return errs

        End Function

        ''' <summary>
        ''' Uniqueness check: it counts other records, with a different id, that have the same
        ''' ControlType. For example, saving id 5 with a type that id 3 already uses gives a count
        ''' of 1 and an error. The base checks run afterwards on the same list.
        ''' </summary>
        Protected Overrides Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
            Dim filterArgs As IDapperFilterArguments = MyBase.CreateFilterArguments()
            filterArgs.Clear()

            filterArgs.Add("TranslatableControlID", Model.TranslatableControlID, "<>", "", "")
            filterArgs.Add("ControlType", Model.ControlType, "=", "", "")
            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult("ControlType", "A record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

            MyBase.ValidateRecordUsingDatabase(errors)

        End Sub

        ''' <summary>
        ''' Matches on ControlType equality alone, which relies on the uniqueness enforced in
        ''' ValidateRecordUsingDatabase. OpenRecordByFilterArguments reports the outcome.
        ''' </summary>
        Public Function OpenRecordByControlType(ByVal controlType As String) As IMethodResult
            Dim args As IDapperFilterArguments = CreateFilterArguments()
            args.Clear()

            args.Add("ControlType", controlType, "=", "", "")
            Return OpenRecordByFilterArguments(args)

        End Function

#End Region

#Region "Conflicts Section"

#End Region

    End Class

End Namespace
