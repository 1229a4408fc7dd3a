Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Module Sha1Encryption
    ''' <summary>
    ''' Function to Encrypts a string using SHA1 
    ''' </summary>
    ''' <param name="plainText"></param>The string to be encrypted
    ''' <param name="passPhrase"></param>The passphrase to use
    ''' <param name="saltValue"></param>The salt value to use
    ''' <returns></returns>
    Public Function EncryptSHA1(ByVal plainText As String, ByVal passPhrase As String, ByVal saltValue As String) As String
        Dim objCrypt As CryptoStream = Nothing
        Dim objMStream As MemoryStream = Nothing

        Try
            If (String.IsNullOrWhiteSpace(plainText) OrElse String.IsNullOrWhiteSpace(passPhrase) OrElse String.IsNullOrWhiteSpace(saltValue)) Then Return String.Empty

            ' Salt Exchanges
            Const intIterations As Integer = 2
            Const strInitVector As String = "@1B2c3D4e5F6g7H8"
            Const intKeySize As Integer = 256

            ' Convert strings into byte arrays.
            ' Let us assume that strings only contain ASCII codes.
            ' If strings include Unicode characters, use Unicode, UTF7, or UTF8
            ' encoding.
            ' We are using UTF8 in this case, but hardcoded should be it
            Dim arrInitVectorBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(strInitVector)
            Dim arrSaltValueBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(saltValue)
            Dim arrPlainText As Byte() = System.Text.Encoding.UTF8.GetBytes(plainText)

            ' First, we must create a password, from which the key will be 
            ' derived. This password will be generated from the specified 
            ' passphrase and salt value. The password will be created using
            ' the specified hash algorithm. Password creation can be done in
            ' several iteration.
            Dim objPassword As New Rfc2898DeriveBytes(passPhrase,
                                arrSaltValueBytes, intIterations)

            ' Use the password to generate pseudo-random bytes for the encryption
            ' key. Specify the size of the key in bytes (instead of bits).
            Dim arrKeyBytes As Byte() = objPassword.GetBytes(intKeySize \ 8)

            ' Create uninitialized Rijndael encryption object.
            Dim objRijndael As New RijndaelManaged With {
                    .Mode = CipherMode.CBC
                }

            ' Generate encryptor from the existing key bytes and initialization 
            ' vector. Key size will be defined based on the number of the key 
            ' bytes.
            Dim objEncryptor As ICryptoTransform =
                objRijndael.CreateEncryptor(arrKeyBytes, arrInitVectorBytes)

            ' Define memory stream which will be used to hold encrypted data.
            objMStream = New MemoryStream
            ' Define cryptographic stream which will write the encrypted data.
            objCrypt = New CryptoStream(objMStream,
                                                  objEncryptor,
                                                  CryptoStreamMode.Write)

            ' Start encrypting.
            objCrypt.Write(arrPlainText, 0, arrPlainText.Length)

            ' Finish encrypting.
            objCrypt.FlushFinalBlock()

            ' Convert our encrypted data from a memory stream into a byte array.
            Dim arrCipherTextBytes As Byte() = objMStream.ToArray()

            ' Close both streams.
            objMStream.Close()
            objCrypt.Close()

            ' Convert encrypted data into a base64-encoded string.
            Dim strCipherText As String = Convert.ToBase64String(arrCipherTextBytes)

            ' Encode the base64 string as hex.
            strCipherText = BitConverter.ToString(
                Text.Encoding.UTF8.GetBytes(strCipherText)).Replace("-", "")

            ' Return encrypted string.
            Return strCipherText
        Catch ex As Exception
            Return String.Empty
        Finally
            If (Not IsNothing(objMStream)) Then objMStream.Dispose()
            If (Not IsNothing(objCrypt)) Then objCrypt.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Converts Hex string into string
    ''' </summary>
    ''' <param name="strHex"></param>
    ''' <returns></returns>
    Private Function HexToString(ByVal strHex As String) As String
        Dim strValue As String = String.Empty

        Try
            Dim strSubString As String
            For intI As Integer = 0 To strHex.Length - 1 Step 2
                strSubString = strHex.Substring(intI, 2)
                strValue += Convert.ToChar(Convert.ToUInt32(strSubString, 16)).ToString
            Next

            Return strValue
        Catch ex As Exception
            ' (!) WE ARE NOT RETURNING STRHEX
            ' WE ARE RETURNING AN EMPTY STRING
            ' TO INFO WHOEVER IS HANDLING TO NOT CONTINUE
            HexToString = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Function to decrypt a SHA1
    ''' </summary>
    ''' <param name="cipherText"></param>The string to be decrypted
    ''' <param name="passPhrase"></param>The passphrase used
    ''' <param name="saltValue"></param>The salt value used
    ''' <returns></returns>
    Public Function DecryptSHA1(ByVal cipherText As String, ByVal passPhrase As String, ByVal saltValue As String) As String
        Dim objCrypt As CryptoStream = Nothing
        Dim objMStream As MemoryStream = Nothing

        Try
            If (String.IsNullOrWhiteSpace(cipherText) OrElse String.IsNullOrWhiteSpace(passPhrase) OrElse String.IsNullOrWhiteSpace(saltValue)) Then Return String.Empty

            ' (!) Hex encoding type to String
            cipherText = HexToString(cipherText)
            If (String.IsNullOrWhiteSpace(cipherText)) Then Return String.Empty

            ' Salt Exchanges
            Const intIterations As Integer = 2
            Const strInitVector As String = "@1B2c3D4e5F6g7H8"
            Const intKeySize As Integer = 256

            ' Convert strings defining encryption key characteristics into byte
            ' arrays. Let us assume that strings only contain ASCII codes.
            ' If strings include Unicode characters, use Unicode, UTF7, or UTF8
            ' encoding.
            Dim arrInitVectorBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(strInitVector)
            Dim arrSaltValueBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(saltValue)

            ' Convert our ciphertext into a byte array.
            Dim arrCipherTextBytes As Byte() = Convert.FromBase64String(cipherText)

            ' First, we must create a password, from which the key will be 
            ' derived. This password will be generated from the specified 
            ' passphrase and salt value. The password will be created using
            ' the specified hash algorithm. Password creation can be done in
            ' several iteration.
            Dim objPassword As New Rfc2898DeriveBytes(passPhrase,
                                arrSaltValueBytes, intIterations)

            ' Use the password to generate pseudo-random bytes for the encryption
            ' key. Specify the size of the key in bytes (instead of bits).
            Dim arrKeyBytes As Byte() = objPassword.GetBytes(intKeySize \ 8)

            ' Create uninitialized Rijndael encryption object.
            Dim objRijndael As New RijndaelManaged With {
                    .Mode = CipherMode.CBC
                }

            ' Generate decryptor from the existing key bytes and initialization 
            ' vector. Key size will be defined based on the number of the key 
            ' bytes.
            Dim objDecryptor As ICryptoTransform =
                objRijndael.CreateDecryptor(arrKeyBytes, arrInitVectorBytes)

            ' Define memory stream which will be used to hold encrypted data.
            objMStream = New MemoryStream(arrCipherTextBytes)

            ' Define cryptographic stream which will read the decrypted data.
            objCrypt = New CryptoStream(objMStream,
                                              objDecryptor,
                                              CryptoStreamMode.Read)

            ' Since at this point we don't know what the size of decrypted data
            ' will be, allocate the buffer long enough to hold ciphertext;
            ' plaintext is never longer than ciphertext.
            Dim arrPlainTextBytes As Byte()
            ReDim arrPlainTextBytes(arrCipherTextBytes.Length - 1)

            ' Start decrypting.
            Dim intDecryptedByteCount As Integer = 0
            Dim intReadCount As Integer
            Do
                intReadCount = objCrypt.Read(arrPlainTextBytes,
                              intDecryptedByteCount,
                              arrPlainTextBytes.Length - intDecryptedByteCount)
                intDecryptedByteCount += intReadCount
            Loop While intReadCount > 0

            ' Convert decrypted data into a string. 
            ' Let us assume that the original plaintext string was UTF8-encoded.
            ' (!) DUE TO THE SET ENCRYPTION USED IN THIS FUNCTION
            ' WE HAVE TO DECODE WITH UTF8 OR THE RAW DATA
            ' WILLBE OUT OF SYNC WITH THE RETURNING VALUE
            Return Text.Encoding.UTF8.GetString(arrPlainTextBytes, 0, intDecryptedByteCount)
        Catch ex As Exception
            ' (!) WE ARE NOT RETURNING cipherText STRING
            ' WE ARE RETURNING AN EMPTY STRING
            ' TO INFO WHOEVER IS HANDLING TO NOT CONTINUE
            Return String.Empty
        Finally
            If (Not IsNothing(objMStream)) Then objMStream.Dispose()
            If (Not IsNothing(objCrypt)) Then objCrypt.Dispose()
        End Try
    End Function
End Module
