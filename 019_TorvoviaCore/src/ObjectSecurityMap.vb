' Stores one link between a security group and a security object, with PropertyName saying how the
' object is shown to that group's members. The record itself is read and written through mDataRow
' and the base class's open, add, save and delete calls. The shared security-row methods build on
' one query that joins each security object to its maps, then to the user groups tied to each
' security group, then to the users in those groups, so the rows come out per user.
' SaveCheckedListData turns a checked list into added and deleted maps on this one instance: each
' add first calls OpenRecordByObjectIdGroupIdAndPropertyName, which leaves a new row ready when no
' map exists, and then sets the fields and saves that row.
Imports System.Data.Common
Imports Torvovia.Interfaces

''' <summary>
''' Applies a security object (a control of a form) to a security group: PropertyName says whether the members of
''' the group see it Hidden or Disabled.
''' </summary>
Partial Public Class ObjectSecurityMap
    Inherits BaseTableBusinessClass

#Region "Class Constants"
    Public Const ClassNameToText As String = "Object Security Map"
    Public Const TABLE_NAME As String = "[Core].[ObjectSecurityMap]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "ObjectSecurityMapId"
    Public Const DISPLAY_FIELDNAME As String = "PropertyName"
#End Region

#Region "Names"
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return PRIMARY_KEY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region "Properties"
    Public Property ObjectSecurityGroupId As Integer
        Get
            Return Data.Nz(mDataRow("ObjectSecurityGroupId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("ObjectSecurityGroupId") = value
        End Set
    End Property
    Public Property ObjectSecurityId As Integer
        Get
            Return Data.Nz(mDataRow("ObjectSecurityId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("ObjectSecurityId") = value
        End Set
    End Property
    Public Property PropertyName As String
        Get
            Return Data.Nz(mDataRow("PropertyName"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("PropertyName") = value
        End Set
    End Property
    ''' <summary>
    ''' A map counts as live while its DeletedDate lies after the current time, since
    ''' SQL_SECURITY_ROWS keeps only rows with m.DeletedDate &gt; GETDATE(); a new row starts at
    ''' EmptyDateValue (see mDataTableInit).
    ''' </summary>
    Public Property DeletedDate As Date
        Get
            Return Data.Nz(mDataRow("DeletedDate"), EmptyDateValue)
        End Get
        Set(value As Date)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    Public ReadOnly Property CreatedDateTime As Date
        Get
            Return Data.Nz(mDataRow("CreatedDateTime"), Date.MinValue)
        End Get
    End Property
#End Region

#Region "Security Rows"
    ''' <summary>
    ''' Security rows (see ObjectWalkerSecurityManager) that apply to the user through the groups of the user.
    ''' </summary>
    Friend Const SQL_SECURITY_ROWS As String = "SELECT DISTINCT os.ObjectSecurityId, os.ObjectSecurityName, os.AssemblyName, os.ParentName, os.ParentTypeName, os.ChildName, os.ChildTypeName, m.PropertyName, os.KeyName, os.InheritingName FROM [Core].[ObjectSecurity] os INNER JOIN [Core].[ObjectSecurityMap] m ON m.ObjectSecurityId = os.ObjectSecurityId INNER JOIN [Core].[AppUserGroupToObjectSecurityGroup] g ON g.ObjectSecurityGroupId = m.ObjectSecurityGroupId INNER JOIN [Core].[AppUserToAppUserGroup] u ON u.AppUserGroupId = g.AppUserGroupId WHERE m.DeletedDate > GETDATE() AND u.AppUserId = @AppUserId"

    Public Shared Function ListAsDataTableByParent(ByVal db As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal appAssemblyName As String, ByVal parentName As String, ByVal appUserId As Integer) As DataTable
        Return SecurityRows(db, " AND os.AssemblyName = @AssemblyName AND os.ParentName = @ParentName", appUserId, appAssemblyName, parentName, Nothing, Nothing)
    End Function
    ''' <summary>
    ''' All four names must match exactly. Neither childName nor keyName may be Nothing here,
    ''' because this fragment uses both parameters and SecurityRows declares each one only when its
    ''' value is not Nothing.
    ''' </summary>
    Public Shared Function ListAsDataTableByParent(ByVal db As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal appAssemblyName As String, ByVal parentName As String, ByVal childName As String, ByVal keyName As String, ByVal appUserId As Integer) As DataTable
        Return SecurityRows(db, " AND os.AssemblyName = @AssemblyName AND os.ParentName = @ParentName AND os.ChildName = @ChildName AND os.KeyName = @KeyName", appUserId, appAssemblyName, parentName, childName, keyName)
    End Function
    ''' <summary>
    ''' True when a group of the user disables the form itself (its own entry, whose child is the form).
    ''' </summary>
    Public Shared Function FormSecurityIsDisabled(ByVal db As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal formName As String, ByVal formTypeName As String, ByVal appUserId As Integer) As Boolean
        ' @FormName appears twice in the fragment, and the one parameter serves both places. A
        ' match needs the form's own entry, where the parent and the child are both the form,
        ' mapped as 'Disabled' for some group of the user.
        Using cmd As DbCommand = db.GetSqlStringCommand(SQL_SECURITY_ROWS & " AND os.ParentName = @FormName AND os.ParentTypeName = @FormTypeName AND os.ChildName = @FormName AND m.PropertyName = 'Disabled'")
            db.AddInParameter(cmd, "@AppUserId", DbType.Int32, appUserId)
            db.AddInParameter(cmd, "@FormName", DbType.String, formName)
            db.AddInParameter(cmd, "@FormTypeName", DbType.String, formTypeName)
            Return db.ExecuteDataSet(cmd).Tables(0).Rows.Count > 0
        End Using
    End Function
    Private Shared Function SecurityRows(ByVal db As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal where As String, ByVal appUserId As Integer, ByVal assemblyName As String, ByVal parentName As String, ByVal childName As String, ByVal keyName As String) As DataTable
        ' The caller's fragment is added to the end of the shared query, so every result is still
        ' limited to live maps and to the groups of @AppUserId.
        Using cmd As DbCommand = db.GetSqlStringCommand(SQL_SECURITY_ROWS & where)
            db.AddInParameter(cmd, "@AppUserId", DbType.Int32, appUserId)
            db.AddInParameter(cmd, "@AssemblyName", DbType.String, assemblyName)
            db.AddInParameter(cmd, "@ParentName", DbType.String, parentName)
            ' Only the child and key parameters are optional. @AssemblyName and @ParentName are
            ' declared on every call, even when the fragment does not use them.
            If childName IsNot Nothing Then db.AddInParameter(cmd, "@ChildName", DbType.String, childName)
            If keyName IsNot Nothing Then db.AddInParameter(cmd, "@KeyName", DbType.String, keyName)
            ' The query is a single SELECT, so its rows come back as the first table of the data
            ' set.
            Return db.ExecuteDataSet(cmd).Tables(0)
        End Using
    End Function
#End Region

#Region "Maps"
    ''' <summary>
    ''' The map is found among the group's live maps that have this property name, and then matched
    ''' by security object. When none matches, AddNew leaves a fresh row on this instance and
    ''' RecordNotFound tells the caller to fill that row and save it. SaveCheckedListData depends on
    ''' this order.
    ''' </summary>
    Public Function OpenRecordByObjectIdGroupIdAndPropertyName(ByVal objectSecurityGroupId As Integer, ByVal objectSecurityId As Integer, ByVal propertyName As String) As IMethodResult
        Dim map As ObjectSecurityMap = ListAsObjectSecurityMapsByObjectSecurityGroupIdAndPropertyName(objectSecurityGroupId, propertyName).FirstOrDefault(Function(m) m.ObjectSecurityId = objectSecurityId)
        If map Is Nothing Then
            AddNew()
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound)
        End If
        Return OpenRecord(map.ID)
    End Function
    Public Function ListAsObjectSecurityMapsByObjectSecurityGroupId(ByVal objectSecurityGroupId As Integer) As List(Of ObjectSecurityMap)
        Return ListByField(Of ObjectSecurityMap)("ObjectSecurityGroupId", objectSecurityGroupId, Now)
    End Function
    Public Function ListAsObjectSecurityMapsByObjectSecurityId(ByVal objectSecurityId As Integer) As List(Of ObjectSecurityMap)
        Return ListByField(Of ObjectSecurityMap)("ObjectSecurityId", objectSecurityId, Now)
    End Function
    Public Function ListAsObjectSecurityMapsByObjectSecurityGroupIdAndPropertyName(ByVal objectSecurityGroupId As Integer, ByVal propertyName As String) As List(Of ObjectSecurityMap)
        ' An empty propertyName keeps every map of the group. For example, if group 5 has (object
        ' 7, Hidden) and (object 7, Disabled), "Hidden" returns one map and "" returns both.
        Return ListAsObjectSecurityMapsByObjectSecurityGroupId(objectSecurityGroupId).Where(Function(m) String.IsNullOrEmpty(propertyName) OrElse m.PropertyName = propertyName).ToList
    End Function
    Public Function DeleteRecordsByObjectSecurityGroupId(ByVal objectSecurityGroupId As Integer, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Return DeleteRecordsByField("ObjectSecurityGroupId", objectSecurityGroupId, broadCastEvents, ignoreWarnings)
    End Function
    ''' <summary>
    ''' Adds a map for each checked value and deletes those of each unchecked one. The parent is a group
    ''' ("ObjectSecurityGroup", values are security objects) or a security object ("ObjectSecurity", values
    ''' are groups); optionalArgument is the PropertyName of the maps (Hidden or Disabled).
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' A missing optionalArgument becomes an empty string, and an empty string makes both loops
        ' below treat the property name as "any".
        Dim propertyName As String = CStr(If(optionalArgument, String.Empty))
        ' Any parent type name other than "ObjectSecurityGroup" is handled as a security object
        ' parent.
        Dim byGroup As Boolean = parentObjectTypeName = "ObjectSecurityGroup"
        For Each value As Object In If(checkedValues, New Object() {})
            ' With a group parent, parentId 5 and value 7 give group 5 and object 7. With a
            ' security object parent, parentId 7 and value 5 give the same pair.
            Dim groupId As Integer = CInt(If(byGroup, parentId, value))
            Dim objectId As Integer = CInt(If(byGroup, value, parentId))
            ' Checking a pair that is already mapped adds nothing. With an empty property name, a
            ' map of any property name counts as already there.
            If OpenRecordByObjectIdGroupIdAndPropertyName(groupId, objectId, propertyName).IsSuccessful Then Continue For
            ObjectSecurityGroupId = groupId
            ObjectSecurityId = objectId
            ' A new map gets "Hidden" when no property name was passed.
            Me.PropertyName = If(propertyName.Length > 0, propertyName, "Hidden")
            Dim result As IMethodResult = SaveRecord(False)
            ' The loop stops at the first failed save and returns that result. Maps saved before
            ' the failure stay saved.
            If Not result.IsSuccessful Then Return result
        Next
        For Each value As Object In If(unCheckedValues, New Object() {})
            Dim groupId As Integer = CInt(If(byGroup, parentId, value))
            Dim objectId As Integer = CInt(If(byGroup, value, parentId))
            ' With an empty property name, every live map of the pair is deleted, whatever its
            ' property name.
            For Each map As ObjectSecurityMap In ListAsObjectSecurityMapsByObjectSecurityGroupIdAndPropertyName(groupId, propertyName).Where(Function(m) m.ObjectSecurityId = objectId)
                Dim result As IMethodResult = DeleteRecord(map.ID, False, True)
                If Not result.IsSuccessful Then Return result
            Next
        Next
        ' Success is also returned when both lists are Nothing or empty.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
#End Region

#Region "Lists"
    ''' <summary>
    ''' The list control's rows: the group's and the security item's names beside their IDs.
    ''' </summary>
    Public Overrides Function FetchListForGrid(ByVal filterArgs As IFilterArguments) As Object
        ' The LEFT JOINs keep maps whose group or security object row cannot be found; their name
        ' columns are then NULL. The WHERE clause comes from filterArgs.
        Return FetchList(filterArgs, "SELECT " & TABLE_NAME & ".ObjectSecurityMapId, " & TABLE_NAME & ".ObjectSecurityGroupId, g.ObjectSecurityGroupName AS [Security Group], " &
            TABLE_NAME & ".ObjectSecurityId, os.ObjectSecurityName AS [Security Item], " & TABLE_NAME & ".PropertyName, " & TABLE_NAME & ".DeletedDate, " & TABLE_NAME & ".ConcurTimeStamp AS [Concur Time Stamp] FROM " & TABLE_NAME &
            " LEFT JOIN [Core].[ObjectSecurityGroup] g ON g.ObjectSecurityGroupId = " & TABLE_NAME & ".ObjectSecurityGroupId LEFT JOIN [Core].[ObjectSecurity] os ON os.ObjectSecurityId = " & TABLE_NAME & ".ObjectSecurityId",
            Data.CreateWhereFromArrayList(filterArgs), " ORDER BY g.ObjectSecurityGroupName, os.ObjectSecurityName", String.Empty)
    End Function
#End Region

#Region "Data Table"
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable(TABLE_NAME)
        ' The key is an Integer here. ConcurTimeStamp is kept as a byte array next to the typed
        ' fields.
        TypedDataSetSupport.AddColumns(mDataTable, TABLE_NAME, PRIMARY_KEY_FIELDNAME, GetType(Integer), "ObjectSecurityGroupId", GetType(Integer), "ObjectSecurityId", GetType(Integer), "PropertyName", GetType(String), "DeletedDate", GetType(Date), "CreatedDateTime", GetType(Date), "ConcurTimeStamp", GetType(Byte()))
        ' These defaults let a row made by AddNew be read through the typed properties before any
        ' field is set.
        mDataTable.Columns("ObjectSecurityMapId").DefaultValue = 0
        mDataTable.Columns("ObjectSecurityGroupId").DefaultValue = 0
        mDataTable.Columns("ObjectSecurityId").DefaultValue = 0
        mDataTable.Columns("PropertyName").DefaultValue = String.Empty
        mDataTable.Columns("DeletedDate").DefaultValue = EmptyDateValue
    End Sub
#End Region

#Region "Constructors"
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs, Nothing)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region

#Region "FilterArguments"
    ''' <summary>
    ''' Each property takes an optional operator with "=" as its default, as in DeletedDate("&gt;=")
    ''' = Now, and stores the filter under TABLE_NAME and the column name.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Property ObjectSecurityGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ObjectSecurityGroupId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ObjectSecurityGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ObjectSecurityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ObjectSecurityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ObjectSecurityId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PropertyName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PropertyName", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PropertyName", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing for a Date is Date.MinValue, so that value comes back when no
                ' DeletedDate filter was set.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
    End Class
#End Region
End Class
