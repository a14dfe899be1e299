''' <summary>
''' Provides Rijndael string encryption with Base64 output, plus MD5 helpers that return lowercase
''' hex. EncryptRJ256 and DecryptRJ256 derive the key and IV the same way from a passphrase through
''' MD5, so text only decrypts with the passphrase it was encrypted with. MD5fromFile hashes a
''' file's bytes through MD5binary in the same hex format. Demo round-trips a sample text, decrypts
''' a fixed Base64 string, then stops.
''' </summary>
Module modCrypt

    Public Sub Demo()
        Dim key = "YOUR_ENCRYPTION_KEY"


        Dim text_to_encrypt = "Una linea de muchisimos caracteres... Lorem ipsum dolor sit amet, otra vez: lorem ipsum dolor sit amet."
        Dim _EncryptedText As String = EncryptRJ256(key, text_to_encrypt)
        Dim _DecryptedtText As String = DecryptRJ256(key, _EncryptedText)

        Dim text_from_php = "ayaab2bmNkkwOgh+Ts4MxtlnL5fHO9FnxXZB+uLQGb2NgodxHTur9Sj78EejoAq8WL8kjEoJfieUsggYewoO3Dm/sx6Nm+nITNk/Z2uaPmw9XMMx1FrZNzsMhLvllqTQmjm1aE5CqantdW0wH3R5tzd4VRMIUH7MET+UMrih0v4="
        Dim _DeEncryptedTextFromPHP = DecryptRJ256(key, text_from_php)


        ' Stop breaks into the debugger when one is attached, so the three results can be
        ' inspected.
        Stop
    End Sub

    Public Function EncryptRJ256(ByVal prm_key As String, ByVal prm_text_to_encrypt As String)

        Dim sToEncrypt As String = prm_text_to_encrypt

        Dim myRijndael As New System.Security.Cryptography.RijndaelManaged
        ' Zero padding fills the plaintext with 0 bytes up to a multiple of the 32-byte block. For
        ' example, 40 bytes of text become 64 bytes of ciphertext. Trailing zero bytes in the real
        ' text cannot be told apart from padding.
        myRijndael.Padding = System.Security.Cryptography.PaddingMode.Zeros
        myRijndael.Mode = System.Security.Cryptography.CipherMode.CBC
        myRijndael.KeySize = 256
        myRijndael.BlockSize = 256

        Dim key() As Byte
        Dim IV() As Byte

        ' The MD5 hex string is 32 characters, which gives 32 ASCII bytes, or 256 bits, matching
        ' KeySize. The IV is the MD5 of that hex string, also 32 bytes, matching the 256-bit
        ' block. The same passphrase therefore always gives the same key and IV.
        Dim key_md5 As String = MD5(prm_key)
        Dim iv_md5 As String = MD5(key_md5)

        key = System.Text.Encoding.ASCII.GetBytes(key_md5)
        IV = System.Text.Encoding.ASCII.GetBytes(iv_md5)

        Dim encryptor As System.Security.Cryptography.ICryptoTransform = myRijndael.CreateEncryptor(key, IV)

        Dim msEncrypt As New System.IO.MemoryStream()
        Dim csEncrypt As New System.Security.Cryptography.CryptoStream(msEncrypt, encryptor, System.Security.Cryptography.CryptoStreamMode.Write)

        ' Characters outside ASCII do not survive this encoding, so only ASCII text round-trips
        ' unchanged.
        Dim toEncrypt() As Byte = System.Text.Encoding.ASCII.GetBytes(sToEncrypt)

        csEncrypt.Write(toEncrypt, 0, toEncrypt.Length)
        ' FlushFinalBlock pads and writes the last block. Without it, the final block would be
        ' missing from msEncrypt.
        csEncrypt.FlushFinalBlock()

        Dim encrypted() As Byte = msEncrypt.ToArray()

        Return System.Convert.ToBase64String(encrypted)

    End Function

    Public Function DecryptRJ256(ByVal prm_key As String, ByVal prm_text_to_decrypt As String)

        Dim sEncryptedString As String = prm_text_to_decrypt

        Dim myRijndael As New System.Security.Cryptography.RijndaelManaged
        myRijndael.Padding = System.Security.Cryptography.PaddingMode.Zeros
        myRijndael.Mode = System.Security.Cryptography.CipherMode.CBC
        myRijndael.KeySize = 256
        myRijndael.BlockSize = 256

        Dim key() As Byte
        Dim IV() As Byte

        Dim key_md5 As String = MD5(prm_key)
        Dim iv_md5 As String = MD5(key_md5)

        key = System.Text.Encoding.ASCII.GetBytes(key_md5)
        IV = System.Text.Encoding.ASCII.GetBytes(iv_md5)

        Dim decryptor As System.Security.Cryptography.ICryptoTransform = myRijndael.CreateDecryptor(key, IV)

        Dim sEncrypted() As Byte = System.Convert.FromBase64String(sEncryptedString)

        ' In VB, New Byte(n) has n+1 elements, one more than the ciphertext length. Any bytes the
        ' read leaves unused stay 0.
        Dim fromEncrypt() As Byte = New Byte(sEncrypted.Length) {}

        Dim msDecrypt As New System.IO.MemoryStream(sEncrypted)
        Dim csDecrypt As New System.Security.Cryptography.CryptoStream(msDecrypt, decryptor, System.Security.Cryptography.CryptoStreamMode.Read)

        csDecrypt.Read(fromEncrypt, 0, fromEncrypt.Length)

        ' Trimming null characters removes both the zero padding and the unused bytes of the
        ' buffer.
        Dim ret_value = System.Text.Encoding.ASCII.GetString(fromEncrypt).Trim(vbNullChar)

        Return ret_value

    End Function


    ''' <summary>
    ''' The whole file is read into memory before hashing.
    ''' </summary>
    Public Function MD5fromFile(ByVal filePath As String) As String

        Dim input() As Byte = System.IO.File.ReadAllBytes(filePath)
        Dim hash = MD5binary(input)
        Return hash

    End Function

    ''' <summary>
    ''' Make a hash MD5 of the specified string
    ''' </summary>
    ''' <remarks></remarks>
    Public Function MD5(ByVal str As String) As String
        Dim HashOut As String = ""

        Dim HashByte() As Byte
        Dim md5Provider As New System.Security.Cryptography.MD5CryptoServiceProvider()
        ' The passphrase is hashed as UTF-8, while the cipher text itself is encoded as ASCII.
        Dim ByteSource() As Byte = System.Text.Encoding.UTF8.GetBytes(str)
        HashByte = md5Provider.ComputeHash(ByteSource)
        md5Provider.Clear()

        For x = 0 To HashByte.Length - 1
            ' Each byte becomes lowercase hex padded to two digits, so 10 gives "a" and then "0a".
            ' The 16 hash bytes yield 32 characters.
            HashOut += HashByte(x).ToString("x").PadLeft(2, "0"c)
        Next
        Return HashOut
    End Function

    ''' <summary>
    ''' Make a hash MD5 of the specified byte sequence
    ''' </summary>
    ''' <remarks></remarks>
    Public Function MD5binary(ByVal input As Array) As String
        Dim HashOut As String = ""

        Dim HashByte() As Byte
        Dim md5Provider As New System.Security.Cryptography.MD5CryptoServiceProvider()
        ' The input must really be a Byte array. The assignment casts it to Byte(), and any other
        ' array type throws at run time.
        Dim ByteSource() As Byte = input
        HashByte = md5Provider.ComputeHash(ByteSource)
        md5Provider.Clear()

        For x = 0 To HashByte.Length - 1
            HashOut += HashByte(x).ToString("x").PadLeft(2, "0"c)
        Next
        Return HashOut
    End Function


End Module
