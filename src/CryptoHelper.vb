' Shared, stateless helpers that build Unix-epoch timestamps, render SHA-1 digests byte by byte,
' and produce Base64 HMAC-SHA256 signatures; they can be called in any order.
Imports System.Security.Cryptography
Imports System.Text

Public NotInheritable Class CryptoHelper

    Public Shared Function GenerateTimestamp(ByVal withFraction As Boolean) As String
        Dim ticks As Long = (DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0, 0)).Ticks
        If Not withFraction Then
            ' Ticks are 100-nanosecond units, so while the count has 17 digits its first ten
            ' digits are whole Unix seconds: 17000000001234567 gives 1700000000.
            Return ticks.ToString().Substring(0, 10)
        Else
            ' The next six digits are microseconds, passed as the first format argument:
            ' 17000000001234567 gives 123456.
            Return String.Format(StringTable.aba(-890350131), ticks.ToString().Substring(10, 6), ticks.ToString().Substring(0, 10))
        End If
    End Function

    Public Shared Function ComputeSha1Hex(ByVal text As String) As String
        Dim result As String = String.Empty
        Dim data As Byte()
        Using sha As New SHA1CryptoServiceProvider()
            data = Encoding.ASCII.GetBytes(text)
            data = sha.ComputeHash(data)
            For Each b As Byte In data
                ' Each digest byte is formatted with the table format string and appended in hash
                ' order.
                result &= b.ToString(StringTable.aba(-890341064))
            Next
        End Using
        Return result
    End Function

    Public Shared Function ComputeHmacSha256(ByVal key As String, ByVal message As String) As String
        Dim keyBytes As Byte() = Encoding.UTF8.GetBytes(key)
        Dim messageBytes As Byte() = Encoding.UTF8.GetBytes(message)
        Using hmac As New HMACSHA256(keyBytes)
            ' The 32-byte MAC always encodes to 44 Base64 characters.
            Return Convert.ToBase64String(hmac.ComputeHash(messageBytes))
        End Using
    End Function

End Class
