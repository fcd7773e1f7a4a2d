Imports System.Data.Common
Imports Torvovia.Interfaces

''' <summary>
''' The security rows of the logged on user (see ObjectSecurityMap.SQL_SECURITY_ROWS), loaded once per
''' parent type or for the whole user and then looked up in memory while the object walker applies
''' security to the controls of a form.
''' </summary>
Public Class SecurityStore
    Private ReadOnly mSysArgs As ISystemArguments
    Private mSecurityRows As DataTable
    Private ReadOnly mLoadedParentTypeNames As New HashSet(Of String)
    Private mAllLoadedForAppUserId As Integer = -1

    Public Sub New(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Adds the user's rows of the parent type to the store, once per type.
    ''' </summary>
    Public Sub LoadSecurityObjectsForAppUserAndParentTypeName(ByVal appUserId As Integer, ByVal parentTypeName As String)
        If mAllLoadedForAppUserId = appUserId OrElse mLoadedParentTypeNames.Contains(parentTypeName) Then Exit Sub
        Merge(LoadRows(" AND os.ParentTypeName = @ParentTypeName", appUserId, parentTypeName))
        mLoadedParentTypeNames.Add(parentTypeName)
    End Sub

    ''' <summary>
    ''' Replaces the store with all of the user's rows.
    ''' </summary>
    Public Sub LoadSecurityObjectsForAppUser(ByVal appUserId As Integer)
        mSecurityRows = LoadRows(String.Empty, appUserId, Nothing)
        mAllLoadedForAppUserId = appUserId
        mLoadedParentTypeNames.Clear()
    End Sub

    ''' <summary>
    ''' The row for the control: its name (read through the translatable control's name property) as the
    ''' child, within the form or user control that inheritingName or the root object names.
    ''' </summary>
    Public Function GetSecurityRowForObject(ByVal securityManager As Object, ByVal obj As Object, ByVal translatableRow As Translation.UITranslationDataSet.TranslateableControlRow, ByVal rootObject As Object, ByVal inheritingName As String) As DataRow
        If mSecurityRows Is Nothing OrElse obj Is Nothing Then Return Nothing
        Dim childName As String = PropertyText(obj, If(translatableRow Is Nothing, "Name", translatableRow.NameProperty))
        Dim parentName As String = If(String.IsNullOrEmpty(inheritingName), PropertyText(rootObject, "Name"), inheritingName)
        Return mSecurityRows.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) CStr(Data.Nz(r("ChildName"), "")) = childName AndAlso
            (CStr(Data.Nz(r("ParentName"), "")) = parentName OrElse CStr(Data.Nz(r("InheritingName"), "")) = parentName))
    End Function

    ''' <summary>
    ''' The stored rows of the parent within the assembly; child and key narrow them when given.
    ''' </summary>
    Public Function GetSecurityObjectsForCurrentUserAndParentObject(ByVal appAssemblyName As String, ByVal parentName As String, ByVal childName As String, ByVal keyName As String) As DataTable
        If mSecurityRows Is Nothing Then LoadSecurityObjectsForAppUser(CInt(mSysArgs.AppUserId))
        Dim result As DataTable = mSecurityRows.Clone
        For Each r As DataRow In mSecurityRows.Rows
            If CStr(Data.Nz(r("AssemblyName"), "")) <> appAssemblyName OrElse CStr(Data.Nz(r("ParentName"), "")) <> parentName Then Continue For
            If Not String.IsNullOrEmpty(childName) AndAlso CStr(Data.Nz(r("ChildName"), "")) <> childName Then Continue For
            If Not String.IsNullOrEmpty(keyName) AndAlso CStr(Data.Nz(r("KeyName"), "")) <> keyName Then Continue For
            result.ImportRow(r)
        Next
        Return result
    End Function

    Private Function LoadRows(ByVal where As String, ByVal appUserId As Integer, ByVal parentTypeName As String) As DataTable
        Using cmd As DbCommand = mSysArgs.Db.GetSqlStringCommand(ObjectSecurityMap.SQL_SECURITY_ROWS & where)
            mSysArgs.Db.AddInParameter(cmd, "@AppUserId", DbType.Int32, appUserId)
            If parentTypeName IsNot Nothing Then mSysArgs.Db.AddInParameter(cmd, "@ParentTypeName", DbType.String, parentTypeName)
            Return Data.ExecuteDataTable(mSysArgs, Nothing, cmd)
        End Using
    End Function

    Private Sub Merge(ByVal rows As DataTable)
        If mSecurityRows Is Nothing Then mSecurityRows = rows Else mSecurityRows.Merge(rows)
    End Sub

    ''' <summary>
    ''' The value of the named (possibly dotted) property of the object as text; empty when missing.
    ''' </summary>
    Private Shared Function PropertyText(ByVal obj As Object, ByVal propertyName As String) As String
        If obj Is Nothing OrElse String.IsNullOrEmpty(propertyName) Then Return String.Empty
        Dim value As Object = obj
        For Each part As String In propertyName.Split("."c)
            Dim pi As Reflection.PropertyInfo = value.GetType.GetProperty(part)
            If pi Is Nothing Then Return String.Empty
            value = pi.GetValue(value, Nothing)
            If value Is Nothing Then Return String.Empty
        Next
        Return value.ToString
    End Function
End Class
