' Validates a registration key string. Construct must run first, because it loads the character
' table that CreateCheckDegit indexes. Decode then checks the key's length, that it is
' single-byte, and two check characters, and Destruct clears the table afterwards. Decode returns
' only True or False, and any exception inside it becomes False.
Imports Tortevex.Tsuhan.Common

Friend Class OriginalPwd
    '基底
    Private Const BASE As Integer = 31
    Private Const DECODE_FORMAT_LENGTH As Integer = 17
    Private Const RAND_POSITION As Integer = 3
    Private Shared BASE_STRING As String

    Public Shared Sub Construct()
        BASE_STRING = "ABCEFGHKLMNPRSTUVWXYZ0123456789"
    End Sub

    Public Shared Sub Destruct()
        BASE_STRING = Nothing
    End Sub

    Public Shared Function Decode(ByVal encodingValue As String) As Boolean
        Try
            If String.IsNullOrEmpty(encodingValue) Then
                Return False
            End If

            If IsMBChar(encodingValue) Then
                Return False
            End If

            If encodingValue.Length <> DECODE_FORMAT_LENGTH Then
                Return False
            End If

            Dim checkDegit As String
            Dim tmpStr As String
            Dim detectFirstChar As String
            Dim detectSecondChar As String

            ' The last character must equal the check character computed from the first 16.
            tmpStr = Left(encodingValue, Len(encodingValue) - 1)
            checkDegit = Right(encodingValue, 1)

            If String.Compare(CreateCheckDegit(tmpStr), checkDegit) <> 0 Then
                Return False
            End If

            detectFirstChar = Nothing
            detectSecondChar = Nothing

            ' Dropping the fifth character leaves 15. The loop gathers positions 2, 4, …, 14 into
            ' detectFirstChar, and that string's check character must equal the key's first
            ' character.
            tmpStr = Left(tmpStr, 4) & Mid(tmpStr, 6)
            For i As Integer = 2 To Len(tmpStr) - 1 Step 2
                detectFirstChar = detectFirstChar & Mid(tmpStr, i, 1)
                detectSecondChar = Mid(tmpStr, i + 1, 1) & detectSecondChar
            Next i

            If String.Compare(CreateCheckDegit(detectFirstChar), Left(tmpStr, 1)) <> 0 Then
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Private Shared Function IsMBChar(ByRef word As String) As Boolean
        Dim sjis As ShiftJis = New ShiftJis()
        Dim str As String = sjis.Encoding.GetString( _
            sjis.Encoding.GetBytes(word))
        ' Round-tripping through Shift_JIS and comparing LenB with the character count flags any
        ' character that does not stay a single byte.
        If sjis.LenB(str) <> str.Length Then
            Return True
        End If
        Return False
    End Function

    Private Shared Function CreateCheckDegit(ByRef word As String) As String
        Dim balance As Integer = 0
        Dim wordLength As Integer = word.Length

        For i As Integer = 1 To wordLength
            ' Each character adds its zero-based index in BASE_STRING, and a character not in it
            ' adds -1.
            balance = balance + (InStr(1, BASE_STRING, Mid(word, i, 1), CompareMethod.Binary) - 1)
        Next i

        ' Example: a sum of 40 has two digits, so 31^2 - 40 = 921. Then 921 Mod 31 = 22 and 31 -
        ' 22 = 9, which picks the ninth character. For the lengths Decode passes, the result is a
        ' 1-based position from 1 to 31.
        balance = CInt(Math.Pow(31, Len(Format(balance))) - balance)

        balance = balance Mod BASE
        balance = BASE - balance

        CreateCheckDegit = Mid(BASE_STRING, balance, 1)
    End Function
End Class
