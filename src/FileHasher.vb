Imports System.Security.Cryptography

Friend NotInheritable Class FileHasher
    ''' <summary>
    ''' SHA-1 of the file's bytes as hex text without separators.
    ''' </summary>
    Friend Shared Function jv(ByVal path As String) As String
        Using sha As New SHA1CryptoServiceProvider(), stream As IO.FileStream = IO.File.OpenRead(path)
            Return BitConverter.ToString(sha.ComputeHash(stream)).Replace("-", String.Empty)
        End Using
    End Function
End Class
