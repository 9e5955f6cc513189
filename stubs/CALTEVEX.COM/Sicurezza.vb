' Stand-in for CALTEVEX.COM.Sicurezza (the maker's own library, not to be had here): dnCrypt
' encodes text for the service: the UTF-8 bytes xor the key and xor the iv (each repeated; an
' empty one is skipped), returned as Base64 text.
Imports System.Text

Namespace CALTEVEX.COM.Sicurezza

    Public Enum eALGORITMO
        XorXor
    End Enum

    Public Class dnCrypt
        Public Sub New()
        End Sub

        Public Sub New(algorithm As eALGORITMO)
        End Sub

        Public Property iv As Byte()
        Public Property key As Byte()

        ''' <summary>Base64 of (UTF-8 bytes of text) xor key xor iv.</summary>
        Public Function Codifica(text As String) As String
            Dim data As Byte() = Encoding.UTF8.GetBytes(text)
            For i As Integer = 0 To data.Length - 1
                If key.Length > 0 Then data(i) = data(i) Xor key(i Mod key.Length)
                If iv.Length > 0 Then data(i) = data(i) Xor iv(i Mod iv.Length)
            Next
            Return Convert.ToBase64String(data)
        End Function
    End Class
End Namespace
