Namespace LicenseSystem
    ''' <summary>
    ''' A licence is the computer ID, a dash and the Base64 RSA (PKCS#1, SHA-256) signature of that
    ''' ID. Only the public key is held here, so the program can check a licence but not make one.
    ''' </summary>
    Public Class License
        Private Const PublicKey As String = "<RSAKeyValue><Modulus>ouB5AbjO7krS2zbEiqpKk/g+OlKOgl7tIMVyTOlv7pHPQEGvPlERUe+63L7MLysAq/LyTtaG/j4qO72OoULsclncVOhoXDZzUvyReRkXlfnFSbLoKUqzJ71ttuuZu5ONEfBILoocGseH24Ae+T70eMJfisdCi3pyLrH3YmD4yieArykt9p0g0tNtIsv9I+lh2WRg40Ve581y2PV84FYn62lXbaL1AoQoNmzyrs2JA9MXywwSxtGQvdNACNPOeBBI1AWRlpqK/4yh4DPOvMRWLkL+Ph1a8eU/cqsyWgAFyJmL7nycl+WXTZNbTdDxpa75FX0MielbVoAYj791dA6CrQ==</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"

        Public ReadOnly Property IsValid As Boolean

        Private Sub New(valid As Boolean)
            IsValid = valid
        End Sub

        Public Shared Function Parse(text As String, computerId As String) As License
            Dim m = System.Text.RegularExpressions.Regex.Match(If(text, "").Trim(), "^(\d{1,10})-([A-Za-z0-9+/=]+)$")
            If Not m.Success Then Throw New FormatException("The licence is not in the expected format.")
            Dim signature As Byte() = Convert.FromBase64String(m.Groups(2).Value)
            If signature.Length <> 256 Then Throw New FormatException("The licence signature has the wrong length.")
            If m.Groups(1).Value <> computerId Then Return New License(False)
            Using rsa As New System.Security.Cryptography.RSACryptoServiceProvider()
                rsa.FromXmlString(PublicKey)
                Return New License(rsa.VerifyData(System.Text.Encoding.UTF8.GetBytes(computerId), signature,
                                                  System.Security.Cryptography.HashAlgorithmName.SHA256,
                                                  System.Security.Cryptography.RSASignaturePadding.Pkcs1))
            End Using
        End Function
    End Class
End Namespace
