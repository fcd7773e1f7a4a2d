' Appends per-user security filters to a fetch's filter list, once for each attribute type in the
' supplied map. For each type the user's allowed ids for the given functionality are looked up. A
' single id of 0 means no restriction; anything else adds an Int32 filter on the mapped table and
' column carrying those ids. For example, allowed ids {0} add nothing, while {4, 7} for Supplier
' add a SupplierId filter holding 4 and 7.
Imports Torvovia.Interfaces

Public Class WebPortalSecurityArgsBuilder 'Used for Web Portal applications only

    Public Shared Sub BuildSecurityArgs(securityObjectsToApply As Dictionary(Of AttributeType.AttributeTypeIndex, Dictionary(Of String, String)),
                                        ByRef args As List(Of Torvovia.Interfaces.IFilterParameter),
                                        userSecurity As WebPortalSecurityObject, functionality As Functionality.FunctionalityIndex)
        ' A missing security object throws here instead of letting the fetch run without security
        ' filters.
        If userSecurity Is Nothing Then
            Throw New System.Exception
        End If

        For Each dbTable In securityObjectsToApply
            Dim allowedObjects = userSecurity(functionality, dbTable.Key)
            'Modify SQL
            If Not allowedObjects Is Nothing AndAlso allowedObjects.Count = 1 AndAlso allowedObjects(0) = 0 Then
                ' no security applies 
            Else
                args.Add(New Torvovia.Core.FilterParameter(dbTable.Value.Keys(0), dbTable.Value.Values(0), DbType.Int32, allowedObjects))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Follows the same rules as the list overload, but adds the filters to the FilterParameters
    ''' collection of a filter-arguments object.
    ''' </summary>
    Public Shared Sub BuildSecurityArgs(securityObjectsToApply As Dictionary(Of AttributeType.AttributeTypeIndex, Dictionary(Of String, String)),
                                        ByRef args As Torvovia.Interfaces.IFilterArguments,
                                        userSecurity As WebPortalSecurityObject, functionality As Functionality.FunctionalityIndex)
        If userSecurity Is Nothing Then
            Throw New System.Exception
        End If

        For Each dbTable In securityObjectsToApply
            Dim allowedObjects = userSecurity(functionality, dbTable.Key)
            'Modify SQL
            If Not allowedObjects Is Nothing AndAlso allowedObjects.Count = 1 AndAlso allowedObjects(0) = 0 Then
                ' no security applies 
            Else
                args.FilterParameters.Add(New Torvovia.Core.FilterParameter(dbTable.Value.Keys(0), dbTable.Value.Values(0), DbType.Int32, allowedObjects))
            End If
        Next
    End Sub


End Class
