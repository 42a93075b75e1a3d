Imports System.Text
Imports System.Security.Cryptography
Imports System.IO
Imports System.Convert

Public Class CryptoService
    Implements ICryptoService

    Private Const CrpIV As String = "<AES_IV_BASE64>"
    Private Const CrpKey As String = "<AES_KEY_BASE64>"


    Public Function Encrypt(EncryptString As String) As Byte() Implements ICryptoService.Encrypt

        Dim retVal As Byte() = Nothing

        If Not String.IsNullOrEmpty(EncryptString) Then
            Try
                Dim alg As New RijndaelManaged()
                alg.Key = FromBase64String(CrpKey)
                alg.IV = FromBase64String(CrpIV)

                retVal = encryptStringToBytes_AES(EncryptString, alg.Key, alg.IV)
            Catch ex As Exception
                'Do nothing
            End Try
        End If

        Return retVal
    End Function

    Public Function Decrypt(EncryptedBytes As Byte()) As String Implements ICryptoService.Decrypt

        Dim retVal As String = Nothing

        If EncryptedBytes IsNot Nothing AndAlso EncryptedBytes.Length > 0 Then
            Try
                Dim alg As New RijndaelManaged()
                alg.Key = FromBase64String(CrpKey)
                alg.IV = FromBase64String(CrpIV)

                retVal = decryptStringFromBytes_AES(EncryptedBytes, alg.Key, alg.IV)
            Catch ex As Exception
                'Do nothing
            End Try
        End If

        Return retVal
    End Function

    Public Function GenerateHashcode(Input As String) As String Implements ICryptoService.GenerateHashcode
        Dim InputBarray() As Byte = Encoding.ASCII.GetBytes(Input)
        Dim md5Hasher As New MD5CryptoServiceProvider()
        Dim data As Byte() = md5Hasher.ComputeHash(InputBarray)
        Return String.Join("", data)
    End Function

    Private Function decryptStringFromBytes_AES(cipherText As Byte(),
                                                        Key As Byte(), IV As Byte()) As String
        ' Check arguments.

        If cipherText Is Nothing OrElse cipherText.Length <= 0 Then
            Throw New ArgumentNullException("cipherText")
        End If
        If Key Is Nothing OrElse Key.Length <= 0 Then
            Throw New ArgumentNullException("Key")
        End If
        If IV Is Nothing OrElse IV.Length <= 0 Then
            Throw New ArgumentNullException("Key")
        End If
        ' Declare the streams used
        ' to decrypt to an in memory
        ' array of bytes.
        Dim msDecrypt As MemoryStream = Nothing
        Dim csDecrypt As CryptoStream = Nothing
        Dim srDecrypt As StreamReader = Nothing
        Dim aesAlg As RijndaelManaged = Nothing

        Dim plainText As String = Nothing
        Try
            ' Create a RijndaelManaged object
            ' with the specified key and IV.
            aesAlg = New RijndaelManaged()
            aesAlg.Key = Key
            aesAlg.IV = IV
            ' Create a decryptor to perform the stream transform.
            Dim decryptor As ICryptoTransform = aesAlg.CreateDecryptor(aesAlg.Key, aesAlg.IV)
            ' Create the streams used for decryption.
            msDecrypt = New MemoryStream(cipherText)
            csDecrypt = New CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read)
            srDecrypt = New StreamReader(csDecrypt)

            ' Read the decrypted bytes from the decrypting stream
            ' and place them in a string.
            plainText = srDecrypt.ReadToEnd()
        Finally
            ' Clean things up.

            ' Close the streams.
            If srDecrypt IsNot Nothing Then
                srDecrypt.Close()
            End If
            If csDecrypt IsNot Nothing Then
                csDecrypt.Close()
            End If
            If msDecrypt IsNot Nothing Then
                msDecrypt.Close()
            End If
            ' Clear the RijndaelManaged object.
            If aesAlg IsNot Nothing Then
                aesAlg.Clear()
            End If
        End Try

        Return plainText

    End Function

    Private Function encryptStringToBytes_AES(plainText As String, Key As Byte(), IV As Byte()) As Byte()

        ' Check arguments.
        If plainText Is Nothing OrElse plainText.Length <= 0 Then
            Throw New ArgumentNullException("plainText")
        End If
        If Key Is Nothing OrElse Key.Length <= 0 Then
            Throw New ArgumentNullException("Key")
        End If
        If IV Is Nothing OrElse IV.Length <= 0 Then
            Throw New ArgumentNullException("Key")
        End If
        ' Declare the streams used
        ' to encrypt to an in memory
        ' array of bytes.
        Dim msEncrypt As MemoryStream = Nothing
        Dim csEncrypt As CryptoStream = Nothing
        Dim swEncrypt As StreamWriter = Nothing
        Dim aesAlg As RijndaelManaged = Nothing

        Try

            ' Create a RijndaelManaged object
            ' with the specified key and IV.
            aesAlg = New RijndaelManaged()
            aesAlg.Key = Key
            aesAlg.IV = IV

            ' Create an encryptor to perform the stream transform.
            Dim encryptor As ICryptoTransform = aesAlg.CreateEncryptor(aesAlg.Key, aesAlg.IV)

            ' Create the streams used for encryption.
            msEncrypt = New MemoryStream()
            csEncrypt = New CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write)
            swEncrypt = New StreamWriter(csEncrypt)

            'Write all data to the stream.
            swEncrypt.Write(plainText)

        Finally
            ' Clean things up.

            ' Close the streams.
            If swEncrypt IsNot Nothing Then
                swEncrypt.Close()
            End If
            If csEncrypt IsNot Nothing Then
                csEncrypt.Close()
            End If
            If msEncrypt IsNot Nothing Then
                msEncrypt.Close()
            End If
            ' Clear the RijndaelManaged object.
            If aesAlg IsNot Nothing Then
                aesAlg.Clear()
            End If
        End Try

        ' Return the encrypted bytes from the memory stream.

        Return msEncrypt.ToArray()

    End Function

End Class
