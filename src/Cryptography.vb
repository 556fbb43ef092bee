Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' The AES layer of the internet server's protocol: AES_Encrypt gives Base64 text of a random IV
''' followed by the AES-256-CBC cipher of the UTF-8 text; AES_Decrypt reverses it. The key is the
''' SHA-256 of the shared passphrase. The server replacement in stubs/ compiles this same file.
''' </summary>
Public Module Cryptography
    Private Const Passphrase As String = "PeldeRo server protocol"

    Private Function MakeAes() As Aes
        Dim myAes As Aes = Aes.Create()
        Using sha As SHA256 = SHA256.Create()
            myAes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(Passphrase))
        End Using
        myAes.Mode = CipherMode.CBC
        myAes.Padding = PaddingMode.PKCS7
        Return myAes
    End Function

    Public Function AES_Encrypt(ByVal input As String) As String
        Using myAes As Aes = MakeAes()
            myAes.GenerateIV()
            Using ms As New MemoryStream()
                ms.Write(myAes.IV, 0, myAes.IV.Length)
                Using cs As New CryptoStream(ms, myAes.CreateEncryptor(), CryptoStreamMode.Write)
                    Dim data As Byte() = Encoding.UTF8.GetBytes(input)
                    cs.Write(data, 0, data.Length)
                End Using
                Return Convert.ToBase64String(ms.ToArray())
            End Using
        End Using
    End Function

    Public Function AES_Decrypt(ByVal input As String) As String
        Dim all As Byte() = Convert.FromBase64String(input)
        Using myAes As Aes = MakeAes()
            Dim iv(15) As Byte
            Array.Copy(all, iv, 16)
            myAes.IV = iv
            Using cs As New CryptoStream(New MemoryStream(all, 16, all.Length - 16), myAes.CreateDecryptor(), CryptoStreamMode.Read)
                Using sr As New StreamReader(cs, Encoding.UTF8)
                    Return sr.ReadToEnd()
                End Using
            End Using
        End Using
    End Function
End Module
