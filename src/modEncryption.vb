Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encrypts the mail password that the INI file holds: AES with a key hashed from the key string,
''' the random IV in front of the cipher text, all as Base64.
''' </summary>
Module modEncryption

    Private Function MakeAes(ByVal strKey As String) As Aes
        Dim myAes As Aes = Aes.Create()
        Using sha As SHA256 = SHA256.Create()
            myAes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(strKey))
        End Using
        Return myAes
    End Function

    Public Function EnCrypt(ByVal strText As String, ByVal strKey As String) As String
        Using myAes As Aes = MakeAes(strKey)
            myAes.GenerateIV()
            Dim bytText() As Byte = Encoding.UTF8.GetBytes(strText)
            Using enc As ICryptoTransform = myAes.CreateEncryptor()
                Return Convert.ToBase64String(myAes.IV.Concat(enc.TransformFinalBlock(bytText, 0, bytText.Length)).ToArray())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Gives back the text that EnCrypt encrypted; any other text comes back unchanged.
    ''' </summary>
    Public Function DeCrypt(ByVal strText As String, ByVal strKey As String) As String
        Try
            Dim bytData() As Byte = Convert.FromBase64String(strText)
            If bytData.Length < 32 Or bytData.Length Mod 16 <> 0 Then Return strText
            Using myAes As Aes = MakeAes(strKey)
                myAes.IV = bytData.Take(16).ToArray()
                Using dec As ICryptoTransform = myAes.CreateDecryptor()
                    Return Encoding.UTF8.GetString(dec.TransformFinalBlock(bytData, 16, bytData.Length - 16))
                End Using
            End Using
        Catch ex As Exception
            Return strText
        End Try
    End Function

    ''' <summary>
    ''' Self-check of the cipher with the INI's key: the round trip is logged.
    ''' </summary>
    Public Sub Main()
        Dim strSample As String = "Sample text " & Format(Now, "HH:mm:ss")
        Dim strEncrypted As String = EnCrypt(strSample, "ENCRYPTION_KEY_PLACEHOLDER")
        If DeCrypt(strEncrypted, "ENCRYPTION_KEY_PLACEHOLDER") = strSample Then
            Log("Encryption check: '" & strSample & "' encrypted '" & strEncrypted & "', decrypted OK", "Encryption", "I")
        Else
            Log("Encryption check: '" & strSample & "' encrypted '" & strEncrypted & "', decryption FAILED", "Encryption", "E")
        End If
    End Sub

End Module
