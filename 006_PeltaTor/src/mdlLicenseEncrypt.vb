Imports System.Math
Imports PeltaTor.modBf

''' <summary>
''' Converts text to and from uppercase hexadecimal with the Blowfish routines from modBf, keyed by
''' a seed string. Encryption pads short text with spaces to eight characters, packs byte pairs into
''' 16-bit words and encrypts four words per eight-byte block. Decryption reads hex pairs back into
''' bytes and reverses those steps. Each call builds fresh P and S tables through Blowfish_Init, so
''' both directions need the same seed.
''' </summary>
Module mdlLicenseEncrypt

    '-------------------------------------------------------------------------------
    '機能：Blowfish暗号化(Hex)
    '戻値：暗号化された16進数（大文字）字列
    '-------------------------------------------------------------------------------
    Public Function bfLsEncrypt(ByVal strSeed As String, ByVal strSrc As String) As String
        bfLsEncrypt = ""

        ' Empty text or an empty seed returns an empty string and skips all work.
        If strSrc = "" Or strSeed = "" Then Exit Function

        'バイト配列へ変換（所定の位置までSpace埋め）
        Dim L As Object = 8 - Len(strSrc)
        ' "ABC" gets five spaces and becomes eight characters, which is one Blowfish block.
        strSrc = strSrc + Space(L)
        L = Len(strSrc)

        Dim lDt(32) As Object
        For i = 1 To L
            Dim c As Object = Mid(strSrc, i, 1)
            ' Each character's code, taken modulo 256, becomes one byte.
            lDt(i - 1) = CByte(Abs(Asc(c)) Mod 256)
        Next

        '鍵設定
        Dim P1(17) As Object '18ワード
        Dim P2(17) As Object '18ワード
        Dim S1(3, 255) As Object
        Dim S2(3, 255) As Object

        Call Blowfish_Init(P1, P2, S1, S2, strSeed, Len(strSeed))

        '暗号処理

        Dim strHex As Object = ""
        Dim L2 As Object
        Dim R As Object
        Dim L3 As Object
        Dim R2 As Object
        For i = 0 To L - 1 Step 8
            ' Two bytes form one 16-bit word, high byte first, so "AB" gives 65*256+66 = 16706.
            L2 = CLng(lDt(i + 0)) * CLng(256) + CLng(lDt(i + 1))
            R = CLng(lDt(i + 2)) * CLng(256) + CLng(lDt(i + 3))
            L3 = CLng(lDt(i + 4)) * CLng(256) + CLng(lDt(i + 5))
            R2 = CLng(lDt(i + 6)) * CLng(256) + CLng(lDt(i + 7))

            Call Blowfish_Encrypt(P1, P2, S1, S2, R, L2, R2, L3)

            ' Each word becomes exactly four hex digits, zero-padded on the left, so every
            ' eight-byte block yields sixteen characters.
            strHex = strHex & Right("0000" & Hex(L2), 4) & Right("0000" & Hex(R), 4) & Right("0000" & Hex(L3), 4) & Right("0000" & Hex(R2), 4)

        Next

        Return strHex
    End Function


    '-------------------------------------------------------------------------------
    '機能：Blowfish復号化（HEX)
    '戻値：復号された文字列
    '-------------------------------------------------------------------------------
    Public Function bfLsDecrypt(ByVal strSeed As String, ByVal strSrc As String) As String
        bfLsDecrypt = ""

        If strSrc = "" Or strSeed = "" Then Exit Function

        ' Short hex input is padded with spaces to sixteen characters, which is eight bytes.
        Dim L As Integer = 16 - Len(strSrc)
        strSrc = strSrc + Space(L)

        '16進数 - １バイトのバイト配列
        Dim iSrc(32) As Integer
        L = Fix(Len(strSrc) / 2)
        For i = 1 To L
            Dim strByte As String = Trim(Mid(strSrc, i * 2 - 1, 2))
            ' A blank or non-hex pair decodes as 32, a space, which RTrim later drops when it is
            ' trailing.
            If strByte = "" Then
                iSrc(i - 1) = 32
            Else
                strByte = "&h" & strByte
                If Not IsNumeric(strByte) Then
                    iSrc(i - 1) = 32
                Else
                    ' The "&h" prefix makes IsNumeric and CByte read the pair as hexadecimal, so
                    ' "41" gives 65.
                    iSrc(i - 1) = CByte(strByte)
                End If
            End If
        Next

        '鍵設定
        Dim P1(17) As Object '18ワード
        Dim P2(17) As Object '18ワード
        Dim S1(3, 255) As Object
        Dim S2(3, 255) As Object
        Call Blowfish_Init(P1, P2, S1, S2, strSeed, Len(strSeed))

        '復号処理
        Dim L2 As Object
        Dim R As Object
        Dim L3 As Object
        Dim R2 As Object

        Dim strStr As String = ""
        For i = 0 To L - 1 Step 8
            L2 = iSrc(i + 0) * CLng(256) + iSrc(i + 1)
            R = iSrc(i + 2) * CLng(256) + iSrc(i + 3)
            L3 = iSrc(i + 4) * CLng(256) + iSrc(i + 5)
            R2 = iSrc(i + 6) * CLng(256) + iSrc(i + 7)

            ' The words are passed in the same order as in bfLsEncrypt's call.
            Call Blowfish_Decrypt(P1, P2, S1, S2, R, L2, R2, L3)

            ' Each word splits back into its high byte (Fix of /256) and low byte (Mod 256), and
            ' each byte becomes one character.
            strStr = strStr _
                   & Chr(Fix(L2 / 256)) & Chr(L2 Mod 256) _
                   & Chr(Fix(R / 256)) & Chr(R Mod 256) _
                   & Chr(Fix(L3 / 256)) & Chr(L3 Mod 256) _
                   & Chr(Fix(R2 / 256)) & Chr(R2 Mod 256)
        Next

        ' Trailing spaces, including the encryption padding, are removed.
        Return RTrim(strStr)
    End Function

End Module
