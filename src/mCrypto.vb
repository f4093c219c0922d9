''' <summary>
''' Encodes text by XORing its UTF-8 bytes with a repeating fixed key and then applying Base64.
''' Because the same XOR undoes itself, DB_Decrypto reverses DB_Crypto.
''' </summary>
Module mCrypto
    ' Codifica reversibile (XOR con chiave fissa, poi Base64) per _lgn e rubrica.lvl
    Private ReadOnly myKey As Byte() = Text.Encoding.ASCII.GetBytes("ob#lgn&lvl")

    Private Function XorKey(ByVal b As Byte()) As Byte()
        ' The key restarts at byte 0 on each call. The array is changed in place.
        For i As Integer = 0 To b.Length - 1 : b(i) = b(i) Xor myKey(i Mod myKey.Length) : Next
        Return b
    End Function
    Function DB_Crypto(ByVal s As String) As String
        Return Convert.ToBase64String(XorKey(Text.Encoding.UTF8.GetBytes(s & "")))
    End Function
    Function DB_Decrypto(ByVal s As String) As String
        Return Text.Encoding.UTF8.GetString(XorKey(Convert.FromBase64String((s & "").Trim)))
    End Function
End Module
