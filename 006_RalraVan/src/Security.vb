Imports System.Security.Cryptography
Imports System.Text
Namespace Security
    ''' <summary>
    ''' Machine fingerprint shown as the product key for activation: a hash of this machine's name,
    ''' processor count, operating system and first network address, in groups of five characters.
    ''' </summary>
    Public Class FingerPrint
        Public Shared ReadOnly Property Value As String
            Get
                Dim strMac As String = String.Empty
                For Each objNic As Net.NetworkInformation.NetworkInterface In Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
                    If objNic.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Loopback Then
                        strMac = objNic.GetPhysicalAddress().ToString()
                        If strMac <> String.Empty Then Exit For
                    End If
                Next
                Dim strMachine As String = Environment.MachineName & "|" & Environment.ProcessorCount & "|" & Environment.OSVersion.VersionString & "|" & strMac
                Dim strHash As String
                Using objSha As SHA1 = SHA1.Create()
                    strHash = BitConverter.ToString(objSha.ComputeHash(Encoding.UTF8.GetBytes(strMachine))).Replace("-", "")
                End Using
                Dim lstParts As New List(Of String)
                For i As Integer = 0 To 20 Step 5
                    lstParts.Add(strHash.Substring(i, 5))
                Next
                Return String.Join("-", lstParts)
            End Get
        End Property
    End Class
End Namespace
