Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Public NotInheritable Class StringCipher

    ' This constant is used to determine the keysize of the encryption algorithm in bits.
    ' We divide this by 8 within the code below to get the equivalent number of bytes.
    Private Const keysize As Integer = 256
    ' Initialization vector for the cipher; 16 characters give the 16 bytes of one block.
    Private Const initVector As String = "tu89geji340t89u2"

    Private Sub New()
    End Sub

    ' Encrypts plaintext using AES 256 bit key and a Chain Block Cipher and returns a base64 encoded string
    Public Shared Function Encrypt(plainText As String, passPhrase As String) As String
        ' Convert strings into byte arrays.
        ' Let us assume that strings only contain ASCII codes.
        ' If strings include Unicode characters, use Unicode, UTF7, or UTF8
        ' encoding.
        Dim initVectorBytes As Byte() = Encoding.UTF8.GetBytes(initVector)

        ' Convert our plaintext into a byte array.
        ' Let us assume that plaintext contains UTF8-encoded characters.
        Dim plainTextBytes As Byte() = Encoding.UTF8.GetBytes(plainText)

        ' First, we must create a password, from which the key will be derived.
        ' This password will be generated from the specified passphrase.
        Dim password = New PasswordDeriveBytes(passPhrase, Nothing)

        ' Use the password to generate pseudo-random bytes for the encryption key.
        ' Specify the size of the key in bytes (instead of bits).
        Dim keyBytes As Byte() = password.GetBytes(keysize / 8)

        ' Create uninitialized Rijndael encryption object.
        Dim symmetricKey As New RijndaelManaged()

        ' It is reasonable to set encryption mode to Cipher Block Chaining
        ' (CBC). Use default options for other symmetric key parameters.
        symmetricKey.Mode = CipherMode.CBC

        ' Generate encryptor from the existing key bytes and initialization 
        ' vector. Key size will be defined based on the number of the key 
        ' bytes.
        Dim encryptor As ICryptoTransform = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)

        ' Define memory stream which will be used to hold encrypted data.
        Dim memoryStream As New MemoryStream()

        ' Define cryptographic stream (always use Write mode for encryption).
        Dim cryptoStream As New CryptoStream(memoryStream,
    encryptor,
    CryptoStreamMode.Write)

        ' Start encrypting.
        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)

        ' Finish encrypting.
        cryptoStream.FlushFinalBlock()

        ' Convert our encrypted data from a memory stream into a byte array.
        Dim cipherTextBytes As Byte() = memoryStream.ToArray()

        ' Close both streams.
        memoryStream.Close()
        cryptoStream.Close()

        ' Convert encrypted data into a base64-encoded string.
        Dim cipherText As String = Convert.ToBase64String(cipherTextBytes)

        ' Return encrypted string.
        Encrypt = cipherText
    End Function

    ' Decrypts a base64 encoded string using the given key (AES 256 bit key)
    ' Returns the plain text string
    Public Shared Function Decrypt(cipherText As String, passPhrase As String) As String
        ' Convert strings defining encryption key characteristics into byte
        ' arrays. Let us assume that strings only contain ASCII codes.
        ' If strings include Unicode characters, use Unicode, UTF7, or UTF8
        ' encoding.
        Dim initVectorBytes As Byte() = Encoding.ASCII.GetBytes(initVector)

        ' Convert our ciphertext into a byte array.
        Dim cipherTextBytes As Byte() = Convert.FromBase64String(cipherText)

        ' First, we must create a password, from which the key will be 
        ' derived. This password will be generated from the specified 
        ' passphrase.
        Dim password As New PasswordDeriveBytes(passPhrase, Nothing)

        ' Use the password to generate pseudo-random bytes for the encryption
        ' key. Specify the size of the key in bytes (instead of bits).
        Dim keyBytes As Byte() = password.GetBytes(keysize / 8)

        ' Create uninitialized Rijndael encryption object.
        Dim symmetricKey As New RijndaelManaged()

        ' It is reasonable to set encryption mode to Cipher Block Chaining
        ' (CBC). Use default options for other symmetric key parameters.
        symmetricKey.Mode = CipherMode.CBC

        ' Generate decryptor from the existing key bytes and initialization 
        ' vector. Key size will be defined based on the number of the key 
        ' bytes.
        Dim decryptor As ICryptoTransform = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)

        ' Define memory stream which will be used to hold encrypted data.
        Dim memoryStream As New MemoryStream(cipherTextBytes)

        ' Define cryptographic stream (always use Read mode for decryption).
        Dim cryptoStream As New CryptoStream(memoryStream,
    decryptor,
    CryptoStreamMode.Read)

        ' Since at this point we don't know what the size of decrypted data
        ' will be, allocate the buffer long enough to hold ciphertext;
        ' plaintext is never longer than ciphertext.
        Dim plainTextBytes As Byte() = New Byte(cipherTextBytes.Length - 1) {}

        ' Start decrypting.
        Dim decryptedByteCount As Integer = cryptoStream.Read(plainTextBytes,
                                                          0,
                                                          plainTextBytes.Length)

        ' Close both streams.
        memoryStream.Close()
        cryptoStream.Close()

        ' Convert decrypted data into a string. 
        ' Let us assume that the original plaintext string was UTF8-encoded.
        Dim plainText As String = Encoding.UTF8.GetString(plainTextBytes,
                                                      0,
                                                      decryptedByteCount)

        ' Return decrypted string.
        Decrypt = plainText
    End Function

    ' Decrypts as above; a failure (bad key or text) gives "" and a reason with "Decrypt Err=",
    ' which is also logged when pReportErr is set.
    Public Shared Function Decrypt(cipherText As String, passPhrase As String, pReportErr As Boolean, Optional ByRef pOutReason As String = "") As String
        pOutReason = ""
        Try
            Return Decrypt(cipherText, passPhrase)
        Catch ex As Exception
            pOutReason = "Decrypt Err=" & ex.Message
            If pReportErr Then fnDebug(pOutReason, 5, False, True, True, False, False)
            Return ""
        End Try
    End Function

End Class
