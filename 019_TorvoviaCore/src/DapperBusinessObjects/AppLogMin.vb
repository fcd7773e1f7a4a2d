' Wraps one row of the application log table in a business object whose state lives in the
' inherited Model entity. A new object gets its Model from the constructor, and AddNew resets it
' with defaults and the session's user id. ValidateRecord gathers field errors before the
' inherited SaveRecord runs. The AppUser property lazily loads the parent user that matches
' Model.AppUserID. Query helpers build filter arguments and hand them to the inherited
' RecordExists, RecordCount, FetchList and delete routines.
Imports Dapper.Contrib.Extensions
Imports Torvovia.Interfaces
Imports Torvovia.Core.DapperEntityModels

Namespace DapperBusinessObjects

    Partial Public Class AppLogMin
        Inherits BaseDapperBusinessObject(Of Integer, DapperEntityModels.AppLog)

#Region " Required Fields "
        Public Overrides ReadOnly Property TableName As String
            Get
                ' Returned exactly as written, with brackets and schema, so it must match the
                ' database object name.
                Return "[Core].[AppLog]"
            End Get
        End Property
        Public Overrides ReadOnly Property ClassNameToText As String
            Get
                Return "App Log"
            End Get
        End Property
        Public Overrides ReadOnly Property IsNew As Boolean
            Get
                Return Model.IsNew
            End Get
        End Property
        Public Overrides ReadOnly Property UniqueDescription As String
            Get
                ' The description is made from AppLogKey alone, so a row with key "NightlyImport"
                ' is described as "NightlyImport".
                Dim sb As New System.Text.StringBuilder
                If sb.Length > 0 Then sb.Append(", ")
                sb.Append(Model.AppLogKey)
                Return sb.ToString
            End Get
        End Property
#End Region

#Region " Parent Objects "

        ''' <summary>
        ''' Cached parent user, kept between reads of AppUser and reused while its ID still matches
        ''' Model.AppUserID.
        ''' </summary>
        Private mAppUser As AppUser
        Public ReadOnly Property AppUser As AppUser
            Get
                ' On first access an empty new AppUser is created so that the ID comparison below
                ' has an object to check.
                If mAppUser Is Nothing Then
                    mAppUser = New AppUser(SysArgs, DbTransaction)
                    mAppUser.AddNew()
                End If

                With mAppUser
                    ' The parent reloads only when the cached ID differs from the model. For
                    ' example, cached ID 3 and Model.AppUserID 5 leads to OpenRecord(5), while
                    ' matching IDs return the cache untouched.
                    If CInt(.ID) <> Model.AppUserID Then
                        ' An AppUserID of -1 gives a blank new user instead of a database lookup.
                        If Model.AppUserID = -1 Then
                            .AddNew()
                        Else
                            Dim result = .OpenRecord(Model.AppUserID)
                            If result.Result <> IMethodResult.MethodResultStatus.Ok Then
                                ' The cache is cleared before throwing, so the next read starts
                                ' again from a fresh AppUser instead of returning a half-loaded
                                ' one.
                                mAppUser = Nothing
                                Throw New ApplicationException($"Unable to open Torvovia.Core.AppUser record. {result.ErrorMessage}")
                            End If
                        End If
                    End If
                End With
                Return mAppUser
            End Get
        End Property

#End Region

#Region " Constructors, AddNew, FetchList, ValidateRecord, SaveRecord "

        ''' <summary>
        ''' Sets up neither SysArgs nor Model, and every other member reads Model, so a caller must
        ''' assign it before use.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(sysArgs As ISystemArguments, Optional dbTrans As Common.DbTransaction = Nothing)
            ' NewCommon runs before Model is assigned, so the inherited setup is done before the
            ' entity exists.
            NewCommon(sysArgs, dbTrans)
            Model = New DapperEntityModels.AppLog
            UsesDeletedDate = False
        End Sub

        ''' <summary>
        ''' Baseline values for an entity. AppUserID 0 here is the value that ValidateRecord rejects
        ''' until a real user is set.
        ''' </summary>
        Public Overrides Sub SetDefaults(ByRef entityModel As DapperEntityModels.AppLog)
            entityModel.AppLogId = 0
            entityModel.AppLogType = String.Empty
            entityModel.ConcurTimeStamp = Nothing
            entityModel.AppLogKey = String.Empty
            entityModel.AppLogMessage = String.Empty
            entityModel.ExecutionTimeSeconds = 0
            entityModel.IsFlagged = False
            entityModel.AppUserID = 0
        End Sub

        Public Overrides Sub AddNew()
            Model = New DapperEntityModels.AppLog
            Model.AppLogId = 0
            ' Defaults are applied first, then IsFlagged and AppUserID are set afterwards so that
            ' they win.
            SetDefaults()
            Model.IsFlagged = False
            ' The session user replaces the default 0. With SysArgs.AppUserId of 7, a new row
            ' starts with AppUserID 7 and passes the user check.
            Model.AppUserID = CInt(SysArgs.AppUserId)
        End Sub

        ''' <summary>
        ''' Every check runs without stopping early, so all failing fields come back at once; an
        ''' empty list means none of these checks failed.
        ''' </summary>
        Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
            Dim errors As New List(Of IValidateRecordResult)

            With Model
                If String.IsNullOrEmpty(.AppLogType) Then
                    errors.Add(New ValidateRecordResult("AppLogType", "Type must be specified."))
                End If
                If String.IsNullOrEmpty(.AppLogKey) Then
                    errors.Add(New ValidateRecordResult("AppLogKey", "Key must be specified."))
                End If
                If String.IsNullOrEmpty(.AppLogMessage) Then
                    errors.Add(New ValidateRecordResult("AppLogMessage", "Message must be specified."))
                End If
                ' Only 0 is rejected. A value of -1 passes this check.
                If .AppUserID = 0 Then
                    errors.Add(New ValidateRecordResult("AppUserID", "App User must be specified."))
                End If
            End With

            Return errors
        End Function

        Protected Overrides Sub ValidateRecordUsingDatabase(errors As System.Collections.Generic.List(Of IValidateRecordResult))
            MyBase.ValidateRecordUsingDatabase(errors)
        End Sub

        Public Overrides Function SaveRecord() As IMethodResult
            Return MyBase.SaveRecord()
        End Function

        ''' <summary>
        ''' Always allows the delete, whatever the id or warning flag.
        ''' </summary>
        Public Overrides Function DeleteRecordOk(id As Object, ignoreWarnings As Boolean) As IMethodResult
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        End Function
        Public Function DeleteAllRecords(ignoreWarnings As Boolean) As IMethodResult
            ' No condition is added, so the delete is limited only by what CreateFilterArguments
            ' supplies.
            Dim args As IDapperFilterArguments = CreateFilterArguments()
            Return DeleteRecordsByFilterArguments(args, ignoreWarnings)
        End Function

        Public Overrides Function DeleteChildren(value As Object) As IMethodResult
            Try
                ' Nothing is done here to child rows; the result is always Ok.
                Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
            Catch ex As Exception
                Return New MethodResult("Error deleting child records for Model", ex)
            End Try
        End Function

        Public Overrides Function ReActivateChildren(id As Object, deletedDate As Date) As IMethodResult
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        End Function
#End Region

#Region " Model Specific Queries "

        Public Function RecordExistById(value As Integer) As Boolean
            If IsDBNull(value) Then Return False
            Dim args As IDapperFilterArguments = CreateFilterArguments()
            ' Each query below adds one equality filter on a single column and hands it to the
            ' inherited RecordExists or RecordCount.
            args.Add("AppLogId", value, "=", "", "")
            Return RecordExists(args)
        End Function

        Public Function RecordExistsForAppLogKey(appLogKey As String) As Boolean
            Dim args As IDapperFilterArguments = CreateFilterArguments()
            args.Add("AppLogKey", appLogKey, "=", "", "")
            Return RecordExists(args)
        End Function


        Public Function RecordCountByIsFlagged(value As Boolean) As Integer
            Dim args = CreateFilterArguments()
            args.Add("IsFlagged", value, "=", "", "")
            Return RecordCount(args)
        End Function


        Public Function RecordCountByAppUserID(value As Integer) As Integer
            Dim args = CreateFilterArguments()
            args.Add("AppUserID", value, "=", "", "")
            Return RecordCount(args)
        End Function


        Public Shadows Function FetchList(Optional args As IDapperFilterArguments = Nothing) As IEnumerable(Of DapperEntityModels.AppLog)
            ' Hides the inherited FetchList and casts its result to typed entities; the cast
            ' throws if the inherited call returns another type.
            Return CType(MyBase.FetchList(args), IEnumerable(Of DapperEntityModels.AppLog))
        End Function


#End Region

#Region " Lists "
        ''' <summary>
        ''' The log rows themselves serve as the combo rows.
        ''' </summary>
        Public Overrides Function FetchListForComboControl(fargs As IDapperFilterArguments) As IEnumerable(Of Object)
            ' Calls the shadowing FetchList above, so the combo control receives typed AppLog
            ' entities.
            Return FetchList(fargs)
        End Function

        Public Overrides Function PopulateModelFromQueryModel(qm As IDapperQueryModel) As IDapperEntityModel
            Dim entity As New DapperEntityModels.AppLog
            ' Defaults are applied first, so fields not mapped below, such as ConcurTimeStamp,
            ' keep their default values. Each conversion throws if its mapped value cannot be
            ' converted, for example a database null.
            SetDefaults(entity)
            entity.AppLogId = CInt(qm.GetMappedFieldValue("AppLogId").Value)
            entity.AppLogType = CStr(qm.GetMappedFieldValue("AppLogType").Value)
            entity.AppLogKey = CStr(qm.GetMappedFieldValue("AppLogKey").Value)
            entity.AppLogMessage = CStr(qm.GetMappedFieldValue("AppLogMessage").Value)
            entity.ExecutionTimeSeconds = CDec(qm.GetMappedFieldValue("ExecutionTimeSeconds").Value)
            entity.IsFlagged = CBool(qm.GetMappedFieldValue("IsFlagged").Value)
            entity.AppUserID = CInt(qm.GetMappedFieldValue("AppUserID").Value)
            Return entity
        End Function
#End Region

#Region "Read Only Fields"
        Public Overrides Function GetListOfReadOnlyFields() As List(Of String)
            Dim retVal = MyBase.GetListOfReadOnlyFields()
            ' DeletedDate is added on top of the base list even though the constructor sets
            ' UsesDeletedDate to False.
            retVal.Add("DeletedDate")
            Return retVal
        End Function
#End Region

#Region "Inaccessible"
        Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, dbTrans As Common.DbTransaction)
            ' Only delegates to the base setup, which both constructors rely on before Model is
            ' assigned.
            MyBase.NewCommon(sysArgs, dbTrans)
        End Sub

#End Region
    End Class
End Namespace
