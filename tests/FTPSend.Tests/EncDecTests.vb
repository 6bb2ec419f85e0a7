''' <summary>
''' Sends 10001 seeded random bytes through desEncrypt and then desDecrypt. It checks that the
''' encrypted file differs from the plain bytes over their length and that the decrypted file equals
''' them exactly.
''' </summary>
Public Class EncDecTests
    <Fact>
    Public Sub DecryptGivesBackWhatEncryptWroteOverSeveralReads()
        Dim folder As String = NewFolder()
        Dim plain(10000) As Byte
        Dim random As New Random(7)
        random.NextBytes(plain)
        File.WriteAllBytes(Path.Combine(folder, "plain"), plain)

        FTPSend.EncDec.desEncrypt(Path.Combine(folder, "plain"), Path.Combine(folder, "encrypted"))
        FTPSend.EncDec.desDecrypt(Path.Combine(folder, "encrypted"), Path.Combine(folder, "decrypted"))

        Assert.NotEqual(plain, File.ReadAllBytes(Path.Combine(folder, "encrypted")).Take(plain.Length).ToArray())
        Assert.Equal(plain, File.ReadAllBytes(Path.Combine(folder, "decrypted")))
    End Sub
End Class
