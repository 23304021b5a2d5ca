Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Crypto.Engines
Imports Org.BouncyCastle.Crypto.Modes
Imports Org.BouncyCastle.Crypto.Paddings
Imports Org.BouncyCastle.Crypto.Parameters

''' <summary>
''' Blowfish暗号（BouncyCastleのBlowfishEngineを使用）
''' </summary>
Module modBf

    '-------------------------------------------------------------------------------
    '機能：Blowfish暗号化（設定ファイルに保存するパスワード）
    '戻値：暗号化された文字列（Base64）
    '-------------------------------------------------------------------------------
    Public Function bfEncrypt(ByVal strKey As String, ByVal strSrc As String) As String
        ' The text is encoded as UTF-8 and the cipher pads it to whole 8-byte blocks: 5 bytes
        ' become 8, and exactly 8 become 16; Base64 then makes the result storable as text, for
        ' example 12 characters for 8 bytes.
        Dim src() As Byte = System.Text.Encoding.UTF8.GetBytes(strSrc)
        Return Convert.ToBase64String(Transform(True, strKey, src))
    End Function

    '-------------------------------------------------------------------------------
    '機能：Blowfish復号化（bfEncryptの逆）
    '戻値：復号された文字列
    '-------------------------------------------------------------------------------
    Public Function bfDecrypt(ByVal strKey As String, ByVal strSrc As String) As String
        ' Input that is not Base64 makes FromBase64String throw, and this function does not catch
        ' it.
        Dim src() As Byte = Convert.FromBase64String(strSrc)
        Return System.Text.Encoding.UTF8.GetString(Transform(False, strKey, src))
    End Function

    ''' <summary>
    ''' Each call builds a new cipher, so encryption and decryption share no state; in ECB mode
    ''' every 8-byte block is processed on its own with the same key.
    ''' </summary>
    Private Function Transform(ByVal forEncryption As Boolean, ByVal strKey As String, ByVal src() As Byte) As Byte()
        Dim cipher As New PaddedBufferedBlockCipher(New EcbBlockCipher(New BlowfishEngine()))
        cipher.Init(forEncryption, New KeyParameter(System.Text.Encoding.UTF8.GetBytes(strKey)))
        ' On decryption DoFinal removes the padding, and a wrong key or altered data can make it
        ' throw on bad padding.
        Return cipher.DoFinal(src)
    End Function

    '-------------------------------------------------------------------------------
    '機能：鍵設定。暗号化用・復号用のエンジンをP1(0)・P2(0)に保持する
    '-------------------------------------------------------------------------------
    Public Sub Blowfish_Init(ByRef P1() As Object, ByRef P2() As Object, ByRef S1(,) As Object, ByRef S2(,) As Object, ByVal strKey As String, ByVal keyLength As Integer)
        ' Takes the first keyLength characters of the key and encodes them with the system default
        ' code page, whereas bfEncrypt and bfDecrypt use UTF-8.
        Dim key As New KeyParameter(System.Text.Encoding.Default.GetBytes(Left(strKey, keyLength)))
        Dim enc As New BlowfishEngine()
        enc.Init(True, key)
        Dim dec As New BlowfishEngine()
        dec.Init(False, key)
        ' The caller's P1 and P2 need at least one element; Blowfish_Encrypt and Blowfish_Decrypt
        ' read the engines back from index 0, so this must run first.
        P1(0) = enc
        P2(0) = dec
    End Sub

    '-------------------------------------------------------------------------------
    '機能：1ブロック（8バイト）の暗号化。左右32ビットを16ビットずつ（下位, 上位）で受け渡す
    '-------------------------------------------------------------------------------
    Public Sub Blowfish_Encrypt(ByRef P1() As Object, ByRef P2() As Object, ByRef S1(,) As Object, ByRef S2(,) As Object, ByRef xLLow As Object, ByRef xLHigh As Object, ByRef xRLow As Object, ByRef xRHigh As Object)
        ' Uses the encrypting engine that Blowfish_Init stored.
        ProcessBlock(CType(P1(0), IBlockCipher), xLLow, xLHigh, xRLow, xRHigh)
    End Sub

    '-------------------------------------------------------------------------------
    '機能：1ブロック（8バイト）の復号化
    '-------------------------------------------------------------------------------
    Public Sub Blowfish_Decrypt(ByRef P1() As Object, ByRef P2() As Object, ByRef S1(,) As Object, ByRef S2(,) As Object, ByRef xLLow As Object, ByRef xLHigh As Object, ByRef xRLow As Object, ByRef xRHigh As Object)
        ProcessBlock(CType(P2(0), IBlockCipher), xLLow, xLHigh, xRLow, xRHigh)
    End Sub

    Private Sub ProcessBlock(ByVal engine As IBlockCipher, ByRef xLLow As Object, ByRef xLHigh As Object, ByRef xRLow As Object, ByRef xRHigh As Object)
        ' Each half is passed as High then Low, giving a big-endian block: xLHigh &H0102 and xLLow
        ' &H0304 become bytes 01 02 03 04; only the low 16 bits of each word are used.
        Dim words() As Long = {CLng(xLHigh), CLng(xLLow), CLng(xRHigh), CLng(xRLow)}
        Dim block(7) As Byte
        For i As Integer = 0 To 3
            block(i * 2) = CByte((words(i) >> 8) And &HFF)
            block(i * 2 + 1) = CByte(words(i) And &HFF)
        Next
        ' The block is processed in place, with the same array as input and output.
        engine.ProcessBlock(block, 0, block, 0)
        ' Each result is rebuilt from two bytes, giving a value from 0 to 65535 written back
        ' through the ByRef argument.
        xLHigh = CLng(block(0)) * 256 + block(1)
        xLLow = CLng(block(2)) * 256 + block(3)
        xRHigh = CLng(block(4)) * 256 + block(5)
        xRLow = CLng(block(6)) * 256 + block(7)
    End Sub

End Module
