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
    Private mSecurityObjects As DataTable
    Private mGroupMaps As DataTable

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
        Return mSecurityRows.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) Text(r, "ChildName") = childName AndAlso
            (Text(r, "ParentName") = parentName OrElse Text(r, "InheritingName") = parentName))
    End Function

    ''' <summary>
    ''' The stored rows of the parent within the assembly; child and key narrow them when given.
    ''' </summary>
    Public Function GetSecurityObjectsForCurrentUserAndParentObject(ByVal appAssemblyName As String, ByVal parentName As String, ByVal childName As String, ByVal keyName As String) As DataTable
        If mSecurityRows Is Nothing Then LoadSecurityObjectsForAppUser(CInt(mSysArgs.AppUserId))
        Dim result As DataTable = mSecurityRows.Clone
        For Each r As DataRow In mSecurityRows.Rows
            If Text(r, "AssemblyName") <> appAssemblyName OrElse Text(r, "ParentName") <> parentName Then Continue For
            If Not String.IsNullOrEmpty(childName) AndAlso Text(r, "ChildName") <> childName Then Continue For
            If Not String.IsNullOrEmpty(keyName) AndAlso Text(r, "KeyName") <> keyName Then Continue For
            result.ImportRow(r)
        Next
        Return result
    End Function

#Region "Security View"
    ''' <summary>
    ''' Loads every security object, so that the form security view can look them up by name.
    ''' </summary>
    Public Sub LoadSecurityObjects()
        Using cmd As DbCommand = mSysArgs.Db.GetSqlStringCommand("SELECT ObjectSecurityId, ObjectSecurityName, AssemblyName, ParentName, ChildName, KeyName, InheritingName FROM [Core].[ObjectSecurity]")
            mSecurityObjects = Data.ExecuteDataTable(mSysArgs, Nothing, cmd)
        End Using
    End Sub

    ''' <summary>
    ''' Loads the live maps (Hidden/Disabled) of the security group; group 0 loads none.
    ''' </summary>
    Public Sub LoadSecurityObjectsForSecurityGroup(ByVal objectSecurityGroupId As Integer)
        Using cmd As DbCommand = mSysArgs.Db.GetSqlStringCommand("SELECT ObjectSecurityGroupId, ObjectSecurityId, PropertyName FROM [Core].[ObjectSecurityMap] WHERE DeletedDate > GETDATE() AND ObjectSecurityGroupId = @ObjectSecurityGroupId")
            mSysArgs.Db.AddInParameter(cmd, "@ObjectSecurityGroupId", DbType.Int32, objectSecurityGroupId)
            mGroupMaps = Data.ExecuteDataTable(mSysArgs, Nothing, cmd)
        End Using
    End Sub

    ''' <summary>
    ''' The id of the security object of the control; 0 when there is none.
    ''' </summary>
    Public Function GetObjectSecurityIdForAssemblyParentAndChild(ByVal assemblyName As String, ByVal parentName As String, ByVal childName As String, ByVal keyName As String, ByVal inheritingName As String) As Integer
        If mSecurityObjects Is Nothing Then LoadSecurityObjects()
        Dim row As DataRow = mSecurityObjects.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) Text(r, "AssemblyName") = If(assemblyName, "") AndAlso Text(r, "ParentName") = If(parentName, "") AndAlso
            Text(r, "ChildName") = If(childName, "") AndAlso Text(r, "KeyName") = If(keyName, "") AndAlso Text(r, "InheritingName") = If(inheritingName, ""))
        Return If(row Is Nothing, 0, CInt(row("ObjectSecurityId")))
    End Function

    Public Function SecurityObjectRecordExists(ByVal objectSecurityId As Integer) As Boolean
        Return FindSecurityObject(objectSecurityId) IsNot Nothing
    End Function

    Public Function GetSecurityObjectName(ByVal objectSecurityId As Integer) As String
        Dim row As DataRow = FindSecurityObject(objectSecurityId)
        Return If(row Is Nothing, String.Empty, Text(row, "ObjectSecurityName"))
    End Function

    ''' <summary>
    ''' True when the loaded group maps the security object with the property (Hidden or Disabled).
    ''' </summary>
    Public Function SecurityGroupRecordExistsForPropertyName(ByVal objectSecurityGroupId As Integer, ByVal objectSecurityId As Integer, ByVal propertyName As String) As Boolean
        If mGroupMaps Is Nothing Then LoadSecurityObjectsForSecurityGroup(objectSecurityGroupId)
        Return FindGroupMaps(objectSecurityGroupId, objectSecurityId, propertyName).Any
    End Function

    Public Sub AddSecurityItemToCache(ByVal objectSecurity As ObjectSecurity)
        If FindSecurityObject(CInt(objectSecurity.ID)) IsNot Nothing Then Exit Sub
        With objectSecurity
            mSecurityObjects.Rows.Add(.ID, .ObjectSecurityName, .AssemblyName, .ParentName, .ChildName, .KeyName, .InheritingName)
        End With
    End Sub

    Public Sub AddObjectSecurityMapToCache(ByVal objectSecurityMap As ObjectSecurityMap)
        With objectSecurityMap
            If mGroupMaps Is Nothing Then LoadSecurityObjectsForSecurityGroup(.ObjectSecurityGroupId)
            If Not FindGroupMaps(.ObjectSecurityGroupId, .ObjectSecurityId, .PropertyName).Any Then mGroupMaps.Rows.Add(.ObjectSecurityGroupId, .ObjectSecurityId, .PropertyName)
        End With
    End Sub

    Public Sub RemoveObjectSecurityMapFromCache(ByVal objectSecurityGroupId As Integer, ByVal objectSecurityId As Integer, ByVal propertyName As String)
        If mGroupMaps Is Nothing Then Exit Sub
        For Each r As DataRow In FindGroupMaps(objectSecurityGroupId, objectSecurityId, propertyName).ToList
            mGroupMaps.Rows.Remove(r)
        Next
    End Sub

    ''' <summary>
    ''' Releases everything the store holds.
    ''' </summary>
    Public Sub Close()
        mSecurityRows = Nothing
        mSecurityObjects = Nothing
        mGroupMaps = Nothing
        mLoadedParentTypeNames.Clear()
        mAllLoadedForAppUserId = -1
    End Sub

    Private Function FindSecurityObject(ByVal objectSecurityId As Integer) As DataRow
        If mSecurityObjects Is Nothing Then LoadSecurityObjects()
        Return mSecurityObjects.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) CInt(r("ObjectSecurityId")) = objectSecurityId)
    End Function

    Private Function FindGroupMaps(ByVal objectSecurityGroupId As Integer, ByVal objectSecurityId As Integer, ByVal propertyName As String) As IEnumerable(Of DataRow)
        Return mGroupMaps.Rows.Cast(Of DataRow).Where(Function(r) CInt(r("ObjectSecurityGroupId")) = objectSecurityGroupId AndAlso CInt(r("ObjectSecurityId")) = objectSecurityId AndAlso Text(r, "PropertyName") = propertyName)
    End Function

    Private Shared Function Text(ByVal row As DataRow, ByVal columnName As String) As String
        Return Data.Nz(row(columnName), "")
    End Function
#End Region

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
