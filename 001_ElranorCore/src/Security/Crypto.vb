Imports System.Security.Cryptography
Imports System.Text

Namespace Security
    ''' <summary>
    ''' Decrypts the text that the main program encrypts, such as the shared settings string kept
    ''' in [Values]. The cipher text is Base64 of RSA PKCS#1 v1.5 blocks, one block per key length.
    ''' </summary>
    Public Class Crypto
        Public Enum Algorithm
            RSA
        End Enum

        Public Enum EncryptSource
            ''' <summary>The key pair is held in this assembly's resources.</summary>
            Exe
        End Enum

        Public Const Decrypt As Integer = 1

        ''' <param name="Operation">1 decrypts; it is the only operation here.</param>
        ''' <param name="SilentFail">True returns "" instead of throwing when the text does not decrypt.</param>
        Public Function PP(Text As String, Operation As Integer, Alg As Algorithm, Source As EncryptSource, Optional SilentFail As Boolean = False) As String
            If Operation <> Decrypt Then Throw New NotSupportedException("Only decryption is available.")
            If String.IsNullOrEmpty(Text) Then Return ""
            Try
                Using Rsa As New RSACryptoServiceProvider()
                    Rsa.FromXmlString(My.Resources.RsaKeyPair)
                    Dim Data = Convert.FromBase64String(Text)
                    Dim BlockSize = Rsa.KeySize \ 8
                    Dim Plain As New List(Of Byte)
                    For i = 0 To Data.Length - 1 Step BlockSize
                        Plain.AddRange(Rsa.Decrypt(Data.Skip(i).Take(BlockSize).ToArray, False))
                    Next
                    Return Encoding.UTF8.GetString(Plain.ToArray)
                End Using
            Catch ex As Exception When SilentFail AndAlso (TypeOf ex Is CryptographicException OrElse TypeOf ex Is FormatException)
                Return ""
            End Try
        End Function
    End Class
End Namespace
