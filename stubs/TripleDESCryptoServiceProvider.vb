' Stand-in for OpenNETCF.Security.Cryptography.TripleDESCryptoServiceProvider: the members the
' program calls, handed on to the framework's TripleDES (CBC, PKCS7 padding).
Namespace OpenNETCF.Security.Cryptography

    Public Class TripleDESCryptoServiceProvider
        Public Property Key As Byte()
        Public Property IV As Byte()

        ''' <summary>
        ''' Decrypts the whole buffer with Key and IV; bad data or padding raises a
        ''' CryptographicException.
        ''' </summary>
        Public Function DecryptValue(ByVal data As Byte()) As Byte()
            Using des As Global.System.Security.Cryptography.TripleDES = Global.System.Security.Cryptography.TripleDES.Create()
                Using decryptor = des.CreateDecryptor(Key, IV)
                    Return decryptor.TransformFinalBlock(data, 0, data.Length)
                End Using
            End Using
        End Function
    End Class

End Namespace
