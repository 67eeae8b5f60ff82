Imports System.Net.NetworkInformation
Imports System.Security.Cryptography

''' <summary>
''' The licence check. A registration code is the MD5 hex digest of the hexadecimal text of one of
''' this machine's network adapter addresses; case does not matter.
''' </summary>
Public Class CheckReg
    Public Function MacAddress(ByVal code As String) As Boolean
        For Each adapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            Dim mac As String = adapter.GetPhysicalAddress().ToString()
            If mac <> "" Then
                Dim hash As Byte() = MD5.Create().ComputeHash(System.Text.Encoding.ASCII.GetBytes(mac))
                If String.Equals(BitConverter.ToString(hash).Replace("-", ""), code, StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function
End Class
