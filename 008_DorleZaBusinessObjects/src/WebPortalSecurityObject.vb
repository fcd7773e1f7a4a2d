' Builds, for one membership user GUID, the security profile used to decide what a web portal user
' may see and do. The constructor taking system arguments loads everything at once: it builds a
' map from every functionality to every attribute type to the permitted object IDs, lists the
' functionalities granted through the user's security group, and resolves the internal portal user
' ID. The indexer and FunctionalityAccessValid only read that loaded state, and the WebPortalUser
' property reloads its cached record from the resolved ID.
Imports Torvovia.Core

#Region " Control Table WebPortalUser "

Public Class WebPortalSecurityObject
    Dim _sysArgs As Torvovia.Interfaces.ISystemArguments
    Dim _webPortalUserId As Integer
    Dim _portalUser As WebPortalUser
    Dim _functionalityAttributeIds As Dictionary(Of Functionality.FunctionalityIndex, Dictionary(Of AttributeType.AttributeTypeIndex, List(Of Integer)))
    Dim _savedFunctionalityIds As List(Of Functionality.FunctionalityIndex)

    ''' <summary>
    ''' Loads nothing, so every field stays Nothing: the indexer returns Nothing and
    ''' FunctionalityAccessValid returns False.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, userGuid As Guid)
        _sysArgs = sysArgs
        CreateUserFunctionality(userGuid)
    End Sub

    Public ReadOnly Property WebPortalUserId() As Integer
        Get
            Return _webPortalUserId
        End Get
    End Property

    ''' <summary>
    ''' Lazily creates the record, then re-syncs it whenever its ID differs from the resolved ID, so
    ''' the same instance is reused across reads.
    ''' </summary>
    Public ReadOnly Property WebPortalUser() As WebPortalUser
        Get
            If _portalUser Is Nothing Then
                _portalUser = New WebPortalUser(_sysArgs)
                _portalUser.AddNew()
            End If
            With _portalUser
                If CInt(.ID) <> _webPortalUserId Then
                    ' An ID of 0 means no portal record was found for the GUID, so a blank new
                    ' record is returned instead.
                    If _webPortalUserId = 0 Then
                        .AddNew()
                    Else
                        ' On a failed open this returns Nothing, but the cached record is kept and
                        ' is checked again on the next read.
                        If .OpenRecord(_webPortalUserId).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                            Return Nothing
                        End If
                    End If
                End If
            End With
            Return _portalUser
        End Get
    End Property

    Default Public ReadOnly Property Item(
    ByVal functionality As BusinessObjects.Functionality.FunctionalityIndex,
    ByVal attribute As BusinessObjects.AttributeType.AttributeTypeIndex
    ) As List(Of Integer)
        Get
            ' A missing key, an uninitialised map, or a combination with no rows all give Nothing,
            ' so callers cannot tell "no access" apart from "not loaded".
            Try
                Return _functionalityAttributeIds(functionality)(attribute)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Overridable Function FunctionalityAccessValid(functionality As Functionality.FunctionalityIndex) As Boolean
        Try
            ' Reading this on an instance from the parameterless constructor raises on the Nothing
            ' list, which is caught and treated as no access.
            Return _savedFunctionalityIds.Contains(functionality)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub CreateUserFunctionality(userGuid As Guid)
        ' Issues one view query per functionality and attribute type pair, so 3 functionalities
        ' and 4 attribute types means 12 queries. The map is only published to the field once it
        ' is fully built.
        Dim functionalityAttributeIds As New Dictionary(Of Functionality.FunctionalityIndex, Dictionary(Of AttributeType.AttributeTypeIndex, List(Of Integer)))
        For Each functionalityId In [Enum].GetValues(GetType(Functionality.FunctionalityIndex))
            functionalityAttributeIds.Add(functionalityId, PopulateFunctionalityData(userGuid, functionalityId))
        Next
        _functionalityAttributeIds = functionalityAttributeIds
        PopulateSavedFunctionalityIds(userGuid)
        _webPortalUserId = GetWebPortalUserId(userGuid)
    End Sub

    Private Function PopulateFunctionalityData(userGuid As Guid,
                                               functionalityId As Functionality.FunctionalityIndex) _
                                               As Dictionary(Of AttributeType.AttributeTypeIndex, List(Of Integer))

        Dim attributeDictionary = New Dictionary(Of AttributeType.AttributeTypeIndex, List(Of Integer))
        With attributeDictionary
            For Each attributeId In [Enum].GetValues(GetType(AttributeType.AttributeTypeIndex))
                .Add(attributeId, GetWebPortalUserObjectIds(attributeId, userGuid, functionalityId))
            Next
        End With
        Return attributeDictionary
    End Function

    Private Sub PopulateSavedFunctionalityIds(userGuid As Guid)
        Dim securityDataTable = WebPortalUserHelper.GetWebPortalUserSecurityData(_sysArgs, userGuid)
        _savedFunctionalityIds = New List(Of Functionality.FunctionalityIndex)
        If securityDataTable IsNot Nothing Then
            If securityDataTable.Rows.Count > 0 Then
                _savedFunctionalityIds.AddRange(securityDataTable.
                                    AsEnumerable().
                                    Select(Function(row) CType(CInt(row("FunctionalityId")), Functionality.FunctionalityIndex)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing both when the view has no matching rows, where the empty case is forced into
    ''' the catch, and when the query fails. An empty list is never returned.
    ''' </summary>
    Private Function GetWebPortalUserObjectIds(attributeTypeId As Integer, aspUserId As Guid, functionalityIndex As Functionality.FunctionalityIndex) As List(Of Integer)

        Try
            Dim filteredDataTable As New DataTable
            Dim args = New vw_WebPortalUserObjectIds.FilterArguments
            args.AttributeTypeId("=") = attributeTypeId
            args.AspUserId("=") = aspUserId
            args.FunctionalityId("=") = functionalityIndex
            filteredDataTable = (New vw_WebPortalUserObjectIds(_sysArgs, Nothing)).ListAsDataTable(args)
            If filteredDataTable.Rows.Count = 0 Then
                Throw New Exception
            End If
            Return filteredDataTable.AsEnumerable.Select(Function(row) row.NzInt("ObjectId")).ToList
        Catch ex As Exception
            'Error no data
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns 0 when no portal record has this membership GUID or the lookup fails. The
    ''' WebPortalUser property treats 0 as "make a new record".
    ''' </summary>
    Private Function GetWebPortalUserId(aspUserId As Guid) As Integer
        Try
            Dim portalUser = New WebPortalUser(_sysArgs)
            Dim filterArgs = New WebPortalUser.FilterArguments
            filterArgs.AspUserId("=") = aspUserId
            Dim retVal = portalUser.OpenRecordByFilterArguments(filterArgs)
            If retVal.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception
            End If
            Return CInt(portalUser.ID)
        Catch ex As Exception
            Return 0
        End Try
    End Function

End Class

#End Region
