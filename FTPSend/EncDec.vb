Imports System.Security.Cryptography

''' <summary>
''' Encrypts and decrypts whole files with DES, using the same fixed key and IV in both shared
''' methods so that desDecrypt reverses desEncrypt. Each method reads the source file in 4096-byte
''' chunks into a CryptoStream that writes to the truncated target file. It logs progress to the
''' console, then closes the crypto stream to handle the final padded block.
''' </summary>
Public Class EncDec
    Shared Sub desEncrypt(ByVal ffrom As String, ByVal fto As String)
        Dim rawdata() As Byte = New [Byte](4096) {}
        Dim rawfile, encryptedfile As System.IO.FileStream
        Dim encStream As CryptoStream
        encryptedfile = New System.IO.FileStream(fto, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
        ' OpenOrCreate keeps an existing file's bytes, so truncating here stops leftover data from
        ' an earlier, longer file from trailing the output.
        encryptedfile.SetLength(0)
        rawfile = New System.IO.FileStream(ffrom, IO.FileMode.Open, IO.FileAccess.Read)
        Dim rawlen As Integer
        Dim totlen As Long = 0
        Dim totraw As Long = rawfile.Length
        Dim DES As DESCryptoServiceProvider = New DESCryptoServiceProvider()
        Dim Key() As Byte = {&H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8}
        Dim IV() As Byte = {&H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8}
        Dim encryptor As ICryptoTransform
        encryptor = DES.CreateEncryptor(Key, IV)
        encStream = New CryptoStream(encryptedfile, encryptor, System.Security.Cryptography.CryptoStreamMode.Write)
        Try
            ' The loop stops on the byte count, not on Read returning zero. An empty source skips
            ' the loop, and Close still writes one padding block.
            While totlen < totraw
                rawlen = rawfile.Read(rawdata, 0, 4096)
                encStream.Write(rawdata, 0, rawlen)
                ' The / operator yields a Double. With a BlockSize of 64 bits, a 4096-byte read
                ' gives 4096 / 64 * 64 = 4096, so the total grows by exactly rawlen.
                totlen = Convert.ToInt32(totlen + (rawlen / DES.BlockSize * DES.BlockSize))
                Console.WriteLine("Processed {0} bytes, {1} bytes total", rawlen, totlen)
            End While
            ' Closing the CryptoStream writes the final padded block and closes encryptedfile
            ' beneath it.
            encStream.Close()
        Finally
            encryptedfile.Close()
            rawfile.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors desEncrypt but uses a decryptor. The key and IV must match those used to encrypt, or
    ''' the output is not the original data.
    ''' </summary>
    Shared Sub desDecrypt(ByVal ffrom As String, ByVal fto As String)
        Dim rawdata() As Byte = New [Byte](4096) {}
        Dim rawfile, encryptedfile As System.IO.FileStream
        Dim decStream As CryptoStream
        encryptedfile = New System.IO.FileStream(fto, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
        encryptedfile.SetLength(0)
        rawfile = New System.IO.FileStream(ffrom, IO.FileMode.Open, IO.FileAccess.Read)
        Dim rawlen As Integer
        Dim totlen As Long = 0
        Dim totraw As Long = rawfile.Length
        Dim DES As DESCryptoServiceProvider = New DESCryptoServiceProvider()
        Dim Key() As Byte = {&H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8}
        Dim IV() As Byte = {&H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8}
        Dim decryptor As ICryptoTransform
        decryptor = DES.CreateDecryptor(Key, IV)
        decStream = New CryptoStream(encryptedfile, decryptor, System.Security.Cryptography.CryptoStreamMode.Write)
        Try
            While totlen < totraw
                rawlen = rawfile.Read(rawdata, 0, 4096)
                decStream.Write(rawdata, 0, rawlen)
                totlen = Convert.ToInt32(totlen + (rawlen / DES.BlockSize * DES.BlockSize))
                Console.WriteLine("Processed {0} bytes, {1} bytes total", rawlen, totlen)
            End While
            ' Close handles the last buffered block and removes its padding before the output file
            ' is closed.
            decStream.Close()
        Finally
            encryptedfile.Close()
            rawfile.Close()
        End Try
    End Sub
End Class
