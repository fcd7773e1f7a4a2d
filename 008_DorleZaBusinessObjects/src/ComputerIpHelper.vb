' Lists this machine's IPv4 addresses, resolved through DNS from its host name, as rows of a
' one-column DataTable.
Imports System.Data
Imports System.Net
Imports System.Net.Sockets

Public Class ComputerIpHelper

    Public Shared Function GetIpv4Addresses() As DataTable
        Dim ipEntry = Dns.GetHostEntry(Dns.GetHostName())
        Dim ipTable = New DataTable
        ipTable.Columns.Add("IP Address")
        For Each ipItem As Net.IPAddress In ipEntry.AddressList
            ' Only InterNetwork (IPv4) entries are kept; IPv6 addresses are skipped.
            If ipItem.AddressFamily = AddressFamily.InterNetwork Then
                Dim ipRow As DataRow = ipTable.NewRow
                ipRow(0) = ipItem.ToString
                ipTable.Rows.Add(ipRow)
            End If
        Next

        Return ipTable
    End Function

End Class
