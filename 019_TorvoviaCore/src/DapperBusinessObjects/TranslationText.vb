' Business object for one translation text row: a find/replace pair tied to a translation type,
' optionally marked as an enum message. It keeps the row in Model, fills defaults, checks required
' fields, uniqueness and timestamp, and hands list and combo fetches to the nested query classes.
' AddOrUpdateEnumMessage finds or creates the row keyed by an enum's message key and saves its
' translation. GetEnumMessage reads that translation back with direct SQL and falls back to the
' enum's description. The related translation type is loaded lazily and kept in step with
' Model.TranslationTypeId.
Imports System.ComponentModel
Imports System.Reflection
Imports Torvovia.Core.DapperEntityModels
Imports Torvovia.Core.DapperQueries
Imports Torvovia.Core.[Interface]
Imports Torvovia.Interfaces


Namespace DapperBusinessObjects
    Partial Public Class TranslationText
        Inherits BaseDapperBusinessObject(Of Integer, DapperEntityModels.TranslationText)

        Public Overrides ReadOnly Property TableName As String
            Get
                Return "[Core].[TranslationText]"
            End Get
        End Property

        Public Overrides ReadOnly Property ClassNameToText As String
            Get
                Return "Translation Text"
            End Get
        End Property

        Public Overrides ReadOnly Property IsNew As Boolean
            Get
                Return Model.IsNew
            End Get
        End Property

        ''' <summary>
        ''' Reading this goes through TranslationType, so it can open a type record from the
        ''' database or throw if that open fails.
        ''' </summary>
        Public Overrides ReadOnly Property UniqueDescription As String
            Get
                Return $"{Model.FindText}, {TranslationType.UniqueDescription}"
            End Get
        End Property


        ''' <summary>
        ''' This cached related object is created on first read and re-pointed whenever
        ''' Model.TranslationTypeId changes.
        ''' </summary>
        Private _translationType As Torvovia.Core.TranslationType

        Public ReadOnly Property TranslationType As Torvovia.Core.TranslationType
            Get
                ' On first access the object is built on the same arguments and transaction and
                ' starts as a new, unsaved record.
                If _translationType Is Nothing Then
                    _translationType = New Torvovia.Core.TranslationType(SysArgs, DbTransaction)
                    _translationType.AddNew()
                End If

                With _translationType

                    ' The type is reloaded only when the cached ID differs from the model. For
                    ' example, with 3 cached and TranslationTypeId 5, record 5 is opened, and a
                    ' second read with 5 reuses it. A value of -1 resets it to a new record
                    ' instead of opening one.
                    If CInt(.ID) <> Model.TranslationTypeId Then
                        If Model.TranslationTypeId = -1 Then
                            .AddNew()
                        Else
                            Dim result = .OpenRecord(Model.TranslationTypeId)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                ' Clearing the cache makes the next read start afresh. The With
                                ' block keeps its own reference, so .ClassNameAsWords still reads
                                ' the object that failed to open.
                                _translationType = Nothing
                                Throw New ApplicationException($"Unable to open {.ClassNameAsWords} record. {result.ErrorMessage}")
                            End If
                        End If
                    End If

                End With


                Return _translationType
            End Get
        End Property

        Public Sub New(sysArgs As ISystemArguments, Optional dbTrans As Common.DbTransaction = Nothing)
            MyBase.New(sysArgs, dbTrans)
            Model = New DapperEntityModels.TranslationText
            UsesDeletedDate = False

        End Sub

        Private ReadOnly SQL_GetEnumMessage As String = $"select ReplaceText from {TableName} where TranslationTypeId = @transTypeId and IsEnumMessage = 1 and FindText = @key "


        ''' <summary>
        ''' Copies four fields from a query row into a fresh entity, using the names the query model
        ''' maps. The timestamp and the enum flag keep the values SetDefaults gives them.
        ''' </summary>
        Public Overrides Function PopulateModelFromQueryModel(ByVal qm As IDapperQueryModel) As IDapperEntityModel
            Dim entity As New DapperEntityModels.TranslationText()
            SetDefaults(entity)
            entity.TranslationTextID = CInt(qm.GetMappedFieldValue("TranslationTextID").Value)
            entity.FindText = CStr(qm.GetMappedFieldValue("FindText").Value)
            entity.ReplaceText = CStr(qm.GetMappedFieldValue("ReplaceText").Value)
            entity.TranslationTypeId = CInt(qm.GetMappedFieldValue("TranslationTypeId").Value)
            Return entity
        End Function


        Public Overrides Sub SetDefaults(ByRef model As DapperEntityModels.TranslationText)
            ' Assigning Nothing to an Integer field gives 0, so a new record's TranslationTypeId
            ' fails ValidateRecord until a type is set.
            model.TranslationTextID = Nothing
            model.FindText = String.Empty
            model.ReplaceText = String.Empty
            model.TranslationTypeId = Nothing
            model.ConcurTimeStamp = Nothing
            model.IsEnumMessage = False

        End Sub

        Public Overrides Sub AddNew()
            Model = New DapperEntityModels.TranslationText
            SetDefaults()
        End Sub

        ''' <summary>
        ''' This record has no child records, so reactivation, the delete check and child deletion
        ''' each report success.
        ''' </summary>
        Public Overrides Function ReActivateChildren(ByVal id As Object, ByVal deletedDate As System.DateTime) As IMethodResult
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Function

        Public Overrides Function DeleteRecordOk(id As Object, ignoreWarnings As Boolean) As IMethodResult
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Function

        Public Overrides Function DeleteChildren(id As Object) As IMethodResult
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Function

        Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
            Dim result As New List(Of IValidateRecordResult)

            If String.IsNullOrEmpty(Model.FindText) Then
                result.Add(New ValidateRecordResult("FindText", "Find Text must be specified."))
            End If
            If String.IsNullOrEmpty(Model.ReplaceText) Then
                result.Add(New ValidateRecordResult("ReplaceText", "Replace Text must be specified."))
            End If
            ' 0 is the value SetDefaults leaves, so this catches a type that was never chosen.
            If Model.TranslationTypeId = 0 Then
                result.Add(New ValidateRecordResult("TranslationTypeId", "Translation Type must be specified."))
            End If

            Return result
        End Function

        Protected Overrides Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

            ' The uniqueness check is skipped only for a new record while SkipDbUniquenessCheck is
            ' set, so edits to existing rows are always checked.
            If Not (SkipDbUniquenessCheck And IsNew) Then
                Dim args = CreateFilterArguments()
                args.Add("FindText", Model.FindText, "=", "", "")
                args.Add("TranslationTypeId", Model.TranslationTypeId, "=", "", "")
                ' Excluding the record's own ID stops an edited row from matching itself. For
                ' example, saving record 7 with FindText "Yes" and type 2 fails only if a
                ' different row has that same pair.
                args.Add("TranslationTextId", Model.TranslationTextID, "<>", "", "")
                If RecordCount(args) > 0 Then
                    errors.Add(New ValidateRecordResult("TranslationTextId", "Record already exists."))
                End If
            End If

            If IsTimeStampCurrent() = False Then
                errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
            End If
        End Sub

        Public Overrides Function FetchListForListControl(Optional ByVal args As IDapperFilterArguments = Nothing) As ComponentModel.IBindingList
            Return (New FetchListQuery(SysArgs, DbTransaction)).Execute(args)
        End Function

        ''' <summary>
        ''' Loads the enum-message row for a type and key into Model through the base filter open.
        ''' The returned status tells AddOrUpdateEnumMessage whether the row was found.
        ''' </summary>
        Public Function OpenEnumMessageRecord(transTypeId As Integer, enumKey As String) As IMethodResult
            Dim args = CreateFilterArguments()
            args.Add("TranslationTypeId", transTypeId, "=", "", "")
            args.Add("IsEnumMessage", True, "=", "", "")
            args.Add("FindText", enumKey, "=", "", "")

            Return OpenRecordByFilterArguments(args)
        End Function

        ''' <summary>
        ''' Adds or updates an enum message
        ''' </summary>
        Public Function AddOrUpdateEnumMessage(transTypeId As Integer, enumValue As [Enum], translatedText As String) As IMethodResult

            ' Type IDs of 0 or below are refused with an Information status rather than an error,
            ' and nothing is saved.
            If transTypeId <= 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Information, "Can not set translation for TypeID 0")

            Dim key = Torvovia.Core.Translation.TranslationUtil.GetEnumMessageKey(enumValue)

            Dim result = OpenEnumMessageRecord(transTypeId, key)
            ' Success leaves the found row in Model to be updated. NotFound starts a new
            ' enum-message row. Any other status is passed back without saving.
            Select Case result.Result
                Case IMethodResult.MethodResultStatus.Success
                    'OK if already exists but wasn't translated
                Case IMethodResult.MethodResultStatus.NotFound
                    AddNew()
                    Model.TranslationTypeId = transTypeId
                    Model.IsEnumMessage = True
                    Model.FindText = key
                Case Else
                    Return result

            End Select

            ' Both the found path and the new path reach this point with Model holding the row to
            ' save.
            Model.ReplaceText = translatedText
            Return SaveRecord()

        End Function

        Public Function GetEnumMessage(enumValue As [Enum]) As String
            Return GetEnumMessage(SysArgs.CoreApp.Translator.TranslationId, enumValue)
        End Function

        Public Function GetEnumMessage(transTypeId As Integer, enumValue As [Enum]) As String
            ' message missing in this case in current language table
            Dim defaultMessage = Util.GetEnumDescription(enumValue)
            ' When no type is selected, the enum's description is returned without querying.
            If transTypeId <= 0 Then Return defaultMessage

            Dim key = Torvovia.Core.Translation.TranslationUtil.GetEnumMessageKey(enumValue)

            Dim args = CreateFilterArguments()

            args.Add("key", key, "=", "", "")
            args.Add("transTypeId", transTypeId, "=", "", "")

            ' A missing row and an empty ReplaceText both fall back to the description. For
            ' example, with type 3 and no row for the key, the enum's description is returned.
            Dim message = Dap.ExecuteFirstOrDefault(Of String)(SQL_GetEnumMessage, args, String.Empty, "", "")
            If String.IsNullOrEmpty(message) Then Return defaultMessage
            Return message


        End Function

        ''' <summary>
        ''' Combo lists use the three-column query, not the joined list query.
        ''' </summary>
        Public Overrides Function FetchListForComboControl(fargs As IDapperFilterArguments) As IEnumerable(Of Object)
            Return (New FetchListForComboControlQuery(SysArgs, DbTransaction)).Execute(fargs)
        End Function

    End Class
End Namespace
