' Builds a Chilkat Rsa object holding a public key, read as UTF-8 PEM text from an embedded
' resource. Each step, from unlocking the component through parsing the PEM to importing the key
' as XML, throws a plain Exception if Chilkat reports failure.
Imports Chilkat

Public NotInheritable Class RsaKeyProvider
    Friend Shared Function LoadPublicKeyRsa() As Chilkat.Rsa
        Dim rsaPub As New Chilkat.Rsa()
        Dim success As Boolean
        success = rsaPub.UnlockComponent(StringTable.aba(-890349794))
        If (success = False) Then Throw New Exception(StringTable.aba(-890349766))
        Dim pub As New Chilkat.PublicKey
        Dim pubKey As String = System.Text.Encoding.UTF8.GetString(ImageResources.fe())
        success = pub.LoadOpenSslPem(pubKey)
        If (success = False) Then Throw New Exception(StringTable.aba(-890349697))
        rsaPub.EncodingMode = StringTable.aba(-890354820)
        Dim pubXml As String = pub.GetXml()
        success = rsaPub.ImportPublicKey(pubXml)
        If (success = False) Then Throw New Exception(StringTable.aba(-890349657))
        Return rsaPub
    End Function
End Class
