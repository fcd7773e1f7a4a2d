' Builds a WCF HTTP binding whose security follows the address scheme, optionally extending all
' four timeouts to ten minutes and raising the received-message size limit.
Imports System.ServiceModel

Public Class HttpHelper


    Public Shared Function GetHttpBaseByAddress(ByVal address As String, Optional setTimeouts As Boolean = True) As HttpBindingBase

        Dim b As HttpBindingBase
        If address.ToLower().StartsWith("https") Then
            b = New BasicHttpsBinding(BasicHttpsSecurityMode.Transport)
        Else
            b = New BasicHttpBinding(BasicHttpSecurityMode.None)
        End If

        ' When setTimeouts is False, the binding keeps the WCF default timeouts and message-size
        ' limit.
        If setTimeouts Then
            b.OpenTimeout = New TimeSpan(0, 10, 0)
            b.CloseTimeout = New TimeSpan(0, 10, 0)
            b.SendTimeout = New TimeSpan(0, 10, 0)
            b.ReceiveTimeout = New TimeSpan(0, 10, 0)
            b.MaxReceivedMessageSize = 200000000
        End If

        Return b
    End Function


End Class
