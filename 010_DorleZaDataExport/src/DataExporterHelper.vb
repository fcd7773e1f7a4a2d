Imports System.Data.Common
Imports System.Data.SqlClient
Imports Torvovia.Core

''' <summary>
''' Entity addresses for the GardeLin master data exports.
''' </summary>
Public NotInheritable Class DataExporterHelper

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Every live entity address with its entity code. The connection must be open.
    ''' </summary>
    Public Shared Function GetEntityAddressTable(ByVal cnn As DbConnection) As DataTable
        Dim addrTable As New DataTable
        Dim da As New SqlDataAdapter("SELECT Entity.EntityCode, EntityAddress.EntityAddressTypeId, EntityAddress.StreetNumber, " &
                                     "EntityAddress.StreetRoad, EntityAddress.Suburb, EntityAddress.CityTown, EntityAddress.PostalCode, EntityAddress.Country " &
                                     "FROM EntityAddress INNER JOIN Entity ON EntityAddress.EntityId = Entity.EntityId " &
                                     "WHERE EntityAddress.DeletedDate >= GETDATE()",
                                     CType(cnn, SqlConnection))
        da.Fill(addrTable)
        Return addrTable
    End Function

    ''' <summary>
    ''' The entity's first address of the type, one line per part that is not empty; "" when it has none.
    ''' </summary>
    Public Shared Function GetAddress(ByVal addrTable As DataTable, ByVal entityCode As String, ByVal addressTypeId As Integer) As String
        Dim addr = addrTable.AsEnumerable.FirstOrDefault(Function(r) r.NzStr("EntityCode") = entityCode AndAlso r.NzInt("EntityAddressTypeId") = addressTypeId)
        If addr Is Nothing Then Return ""

        Dim parts = {$"{addr.NzStr("StreetNumber")} {addr.NzStr("StreetRoad")}".Trim, addr.NzStr("Suburb"), addr.NzStr("CityTown"), addr.NzStr("PostalCode"), addr.NzStr("Country")}
        Return String.Join(vbCrLf, parts.Where(Function(p) Not String.IsNullOrWhiteSpace(p)))
    End Function

End Class
