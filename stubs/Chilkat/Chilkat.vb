' Stand-in for the Chilkat library (Rsa, PublicKey, Http, HttpRequest, HttpResponse), written over
' System.Security.Cryptography and System.Net. UnlockComponent is Chilkat's own licence check and
' always answers False.
Imports System.Numerics
Imports System.Security.Cryptography
Imports System.Text

Namespace Chilkat
    Public Class PublicKey
        Implements IDisposable

        Private parameters As RSAParameters

        ''' <summary>
        ''' Loads a PEM public key, either a SubjectPublicKeyInfo ("PUBLIC KEY") or a PKCS#1
        ''' ("RSA PUBLIC KEY"): the modulus and the exponent are the first two integers inside.
        ''' </summary>
        Public Function LoadOpenSslPem(ByVal pem As String) As Boolean
            Try
                Dim body As String = String.Join("", pem.Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) Not l.StartsWith("-----")))
                Dim der As Byte() = Convert.FromBase64String(body)
                Dim ints As New List(Of Byte())
                ReadIntegers(der, 0, der.Length, ints)
                If ints.Count < 2 Then Return False
                parameters = New RSAParameters With {.Modulus = ints(0), .Exponent = ints(1)}
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Walks the DER: sequences and the bit string that wraps the PKCS#1 key are entered,
        ''' integers are collected without their sign byte.
        ''' </summary>
        Private Shared Sub ReadIntegers(ByVal der As Byte(), ByVal start As Integer, ByVal finish As Integer, ByVal ints As List(Of Byte()))
            Dim pos As Integer = start
            While pos < finish
                Dim tag As Byte = der(pos)
                Dim length As Integer = der(pos + 1)
                pos += 2
                If length > 127 Then
                    Dim size As Integer = length And 127
                    length = 0
                    For i As Integer = 0 To size - 1
                        length = (length << 8) Or der(pos + i)
                    Next
                    pos += size
                End If
                Select Case tag
                    Case &H30
                        ReadIntegers(der, pos, pos + length, ints)
                    Case &H3
                        ReadIntegers(der, pos + 1, pos + length, ints)
                    Case &H2
                        Dim skip As Integer = If(der(pos) = 0 AndAlso length > 1, 1, 0)
                        ints.Add(der.Skip(pos + skip).Take(length - skip).ToArray())
                End Select
                pos += length
            End While
        End Sub

        Public Function GetXml() As String
            Using rsa As New RSACryptoServiceProvider()
                rsa.ImportParameters(parameters)
                Return rsa.ToXmlString(False)
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Rsa
        Implements IDisposable

        Private modulus As BigInteger
        Private exponent As BigInteger
        Private keySize As Integer

        ''' <summary>
        ''' How encrypted bytes are written as text: "base64" or "hex".
        ''' </summary>
        Public Property EncodingMode As String = "base64"

        Public Function UnlockComponent(ByVal unlockCode As String) As Boolean
            Return False
        End Function

        Public Function ImportPublicKey(ByVal xml As String) As Boolean
            Try
                Dim key As XElement = XElement.Parse(xml)
                Dim m As Byte() = Convert.FromBase64String(key.Element("Modulus").Value)
                modulus = ToBigInteger(m)
                exponent = ToBigInteger(Convert.FromBase64String(key.Element("Exponent").Value))
                keySize = m.Length
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' PKCS#1 v1.5 encryption of the UTF-8 text with the public key (usePrivateKey False).
        ''' </summary>
        Public Function EncryptStringENC(ByVal text As String, ByVal usePrivateKey As Boolean) As String
            If usePrivateKey Then Throw New NotSupportedException()
            Dim data As Byte() = Encoding.UTF8.GetBytes(text)
            Dim padding(keySize - data.Length - 4) As Byte
            Using random As New RNGCryptoServiceProvider()
                random.GetNonZeroBytes(padding)
            End Using
            Dim block As Byte() = {CByte(0), CByte(2)}.Concat(padding).Concat({CByte(0)}).Concat(data).ToArray()
            Return Encode(ToBytes(BigInteger.ModPow(ToBigInteger(block), exponent, modulus)))
        End Function

        ''' <summary>
        ''' With the public key (usePrivateKey False) this recovers text the private key produced:
        ''' the public operation, then the PKCS#1 type 1 padding is dropped.
        ''' </summary>
        Public Function DecryptStringENC(ByVal encoded As String, ByVal usePrivateKey As Boolean) As String
            If usePrivateKey Then Throw New NotSupportedException()
            Dim block As Byte() = ToBytes(BigInteger.ModPow(ToBigInteger(Decode(encoded)), exponent, modulus))
            If block(1) <> 1 Then Throw New CryptographicException("padding")
            Dim separator As Integer = Array.IndexOf(block, CByte(0), 2)
            Return Encoding.UTF8.GetString(block, separator + 1, block.Length - separator - 1)
        End Function

        Private Function Encode(ByVal bytes As Byte()) As String
            If String.Equals(EncodingMode, "hex", StringComparison.OrdinalIgnoreCase) Then Return BitConverter.ToString(bytes).Replace("-", "")
            Return Convert.ToBase64String(bytes)
        End Function

        Private Function Decode(ByVal text As String) As Byte()
            If String.Equals(EncodingMode, "hex", StringComparison.OrdinalIgnoreCase) Then
                Return Enumerable.Range(0, text.Length \ 2).Select(Function(i) Convert.ToByte(text.Substring(i * 2, 2), 16)).ToArray()
            End If
            Return Convert.FromBase64String(text)
        End Function

        ''' <summary>
        ''' Big-endian unsigned bytes to a number, and back to keySize bytes.
        ''' </summary>
        Private Shared Function ToBigInteger(ByVal bigEndian As Byte()) As BigInteger
            Return New BigInteger(bigEndian.Reverse().Concat({CByte(0)}).ToArray())
        End Function

        Private Function ToBytes(ByVal value As BigInteger) As Byte()
            Dim bytes As Byte() = value.ToByteArray().Reverse().SkipWhile(Function(b) b = 0).ToArray()
            Return New Byte(keySize - bytes.Length - 1) {}.Concat(bytes).ToArray()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class HttpRequest
        Implements IDisposable

        Friend ReadOnly Params As New Specialized.NameValueCollection()

        Public Sub AddParam(ByVal name As String, ByVal value As String)
            Params.Add(name, value)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class HttpResponse
        Implements IDisposable

        Public Property BodyStr As String

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Http
        ''' <summary>
        ''' Posts the request's parameters form-url-encoded. Nothing when no answer arrives.
        ''' </summary>
        Public Function PostUrlEncoded(ByVal url As String, ByVal request As HttpRequest) As HttpResponse
            Try
                Using client As New Net.WebClient()
                    Return New HttpResponse With {.BodyStr = Encoding.UTF8.GetString(client.UploadValues(url, "POST", request.Params))}
                End Using
            Catch
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
