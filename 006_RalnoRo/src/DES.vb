Imports System.IO
Imports System.Security.Cryptography

Friend NotInheritable Class DES

    ''' <summary>
    ''' Set once by the constructor and used by every EncryptData and DecryptData call on this
    ''' instance, so the same key string always produces the same output.
    ''' </summary>
    Private TripleDes As TripleDESCryptoServiceProvider

    Public Sub New(ByVal key As String)
        Me.TripleDes = New TripleDESCryptoServiceProvider
        ' KeySize is in bits, so the default 192 bits asks for 24 bytes. The 20-byte SHA1 hash is
        ' then extended by ReDim Preserve with four zero bytes.
        Me.TripleDes.Key = TruncateHash(key, Me.TripleDes.KeySize \ 8)
        ' BlockSize 64 gives an 8-byte IV, cut from the hash of an empty string, so the IV is the
        ' same for every key.
        Me.TripleDes.IV = TruncateHash("", Me.TripleDes.BlockSize \ 8)
    End Sub

    ''' <summary>
    ''' Hashes the UTF-16 bytes of the string. On failure it logs the exception and returns Nothing.
    ''' </summary>
    Private Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()
        'Calcule le hash SHA1 de la chaine et le tronque a la longueur demandee

        Try
            Dim shafibrer As SHA1CryptoServiceProvider = New SHA1CryptoServiceProvider

            ' Conversion string en byte array
            Dim plaintextBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(key)

            ' Calcule le hash
            Dim hash() As Byte = shafibrer.ComputeHash(plaintextBytes)

            'Tronque le hash
            ReDim Preserve hash(length - 1)
            Return hash
        Catch EX As Exception
            PririLia.VELVIVANLogForm.reportException("DES SHA1 exception", EX.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a fresh instance from the password, so the key is derived again on each call. Returns
    ''' an empty string on any failure.
    ''' </summary>
    Friend Shared Function setValidationKey(ByVal pFDName As String, ByVal pRunTimePassword As String) As String
        'Encode les elements d'ident
        Try
            Dim des As New DES(pRunTimePassword)
            Return des.EncryptData(pFDName)
        Catch EX As Exception
            PririLia.VELVIVANLogForm.reportException("DES setValidationKey exception", EX.ToString)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Follows the same path as setValidationKey, with a different log message.
    ''' </summary>
    Friend Shared Function EncryptFile(ByVal pFileString As String, ByVal pFileKey As String) As String
        'Encode des lignes de fichier avec le mot de passe demandé
        Try
            Dim des As New DES(pFileKey)
            Return des.EncryptData(pFileString)
        Catch EX As Exception
            PririLia.VELVIVANLogForm.reportException("EncrytFile exception", EX.ToString)
        End Try
        Return ""
    End Function

    Friend Function EncryptData(ByVal plaintext As String) As String
        'Cryptage des données
        Try
            Dim plaintextBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(plaintext)

            Dim ms As MemoryStream = New MemoryStream
            Dim encStream As CryptoStream = New CryptoStream(ms, Me.TripleDes.CreateEncryptor(), System.Security.Cryptography.CryptoStreamMode.Write)
            encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
            ' Pads and writes the final block. Without it, the last partial block never reaches
            ' ms. For example, "abc" is 6 bytes, padded to 8, which gives 12 Base64 characters.
            encStream.FlushFinalBlock()

            Return System.Convert.ToBase64String(ms.ToArray)
        Catch EX As Exception
            PririLia.VELVIVANLogForm.reportException("DES EncryptData exception", EX.ToString)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Reverses EncryptData and needs the same key string. Bad Base64 or a wrong key returns an
    ''' empty string without logging.
    ''' </summary>
    Friend Function DecryptData(ByVal encryptedtext As String) As String
        Try
            'Decodage des données
            Dim encryptedBytes As Byte() = Convert.FromBase64String(encryptedtext)
            Dim ms As MemoryStream = New MemoryStream
            Dim decStream As CryptoStream = New CryptoStream(ms, Me.TripleDes.CreateDecryptor(), System.Security.Cryptography.CryptoStreamMode.Write)

            decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
            decStream.FlushFinalBlock()

            ' Decodes as UTF-16 to match the encoding used in EncryptData.
            Return System.Text.Encoding.Unicode.GetString(ms.ToArray)
        Catch
            Return ""
        End Try
    End Function

End Class
