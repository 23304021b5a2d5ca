''' <summary>
''' Converts runs of Japanese numerals inside free text into Arabic digit strings, up to the 兆 unit.
''' F_ReplaceKansuji scans the text and gathers each run of characters that F_CheckKansuji accepts,
''' then hands the run to F_Kansuji2Suji. F_Kansuji2Suji first calls S_ReplaceKansuji, which
''' rewrites old forms to standard characters and then calls S_ReplaceZero to turn positional zeros
''' (〇, ０) into units. It then cuts the run at 兆, 億 and 万 into four-digit groups, evaluates each
''' group with F_Get4Keta and F_ChangeToSuji, and joins the groups with zero padding. The class
''' holds no state between calls.
''' </summary>
Public Class Kansuji

#Region "漢数字定数"

    '2009/08/03 漢数字の長さを 8 にする処理を追加
    Private Const KANSUJI_TYOU As String = "兆"
    ''' <summary>
    ''' 兆, 億 and 万 split a number into four-digit groups in F_Kansuji2Suji, while 千, 百 and 十 are
    ''' place units inside one group in F_Get4Keta.
    ''' </summary>
    Private Const KANSUJI_OKU As String = "億"
    Private Const KANSUJI_MAN As String = "万"
    Private Const KANSUJI_SEN As String = "千"
    Private Const KANSUJI_HYAKU As String = "百"
    Private Const KANSUJI_JYU As String = "十"
    Private Const KANSUJI_KYU As String = "九"
    Private Const KANSUJI_HATI As String = "八"
    Private Const KANSUJI_NANA As String = "七"
    Private Const KANSUJI_ROKU As String = "六"
    Private Const KANSUJI_GO As String = "五"
    Private Const KANSUJI_SHI As String = "四"
    Private Const KANSUJI_SAN As String = "三"
    Private Const KANSUJI_NI As String = "二"
    Private Const KANSUJI_ICHI As String = "一"
    Private Const KANSUJI_REI As String = "零"

    '旧漢数字
    Private Const OLD_KANSUJI_MAN As String = "萬"
    ''' <summary>
    ''' F_CheckKansuji accepts these old forms, and S_ReplaceKansuji rewrites them to the standard
    ''' characters before any value is computed; 卅 and 廿 each become two characters.
    ''' </summary>
    Private Const OLD_KANSUJI_SEN_1 As String = "仟"
    Private Const OLD_KANSUJI_SEN_2 As String = "阡"
    Private Const OLD_KANSUJI_HYAKU_1 As String = "佰"
    Private Const OLD_KANSUJI_HYAKU_2 As String = "陌"
    Private Const OLD_KANSUJI_SANJYU As String = "卅"
    Private Const OLD_KANSUJI_NIJYU As String = "廿"
    Private Const OLD_KANSUJI_JYU As String = "拾"
    Private Const OLD_KANSUJI_KYU As String = "玖"
    Private Const OLD_KANSUJI_HATI As String = "捌"
    Private Const OLD_KANSUJI_NANA As String = "漆"
    Private Const OLD_KANSUJI_ROKU As String = "陸"
    Private Const OLD_KANSUJI_GO As String = "伍"
    Private Const OLD_KANSUJI_SHI As String = "肆"
    Private Const OLD_KANSUJI_SAN_1 As String = "参"
    Private Const OLD_KANSUJI_SAN_2 As String = "參"
    Private Const OLD_KANSUJI_NI_1 As String = "弐"
    Private Const OLD_KANSUJI_NI_2 As String = "貳"
    Private Const OLD_KANSUJI_NI_3 As String = "弍"
    Private Const OLD_KANSUJI_ICHI_1 As String = "壱"
    Private Const OLD_KANSUJI_ICHI_2 As String = "壹"
    Private Const OLD_KANSUJI_ICHI_3 As String = "弌"

    '漢数字ゼロ定数
    Private Const KANSUJI_ZERO_1 As String = "〇"
    ''' <summary>
    ''' This is the full-width digit zero. Like 〇 it counts as a numeral only right after another
    ''' numeral, and S_ReplaceZero turns it into a unit, or drops it right after a unit.
    ''' </summary>
    Private Const KANSUJI_ZERO_2 As String = "０"

#End Region

    ''' <summary>
    ''' 引数文字列中の漢数字を数字に変換する
    ''' ※連続した漢数字を変換する)
    ''' </summary>
    ''' <param name="value">検査する文字列</param>
    ''' <remarks></remarks>
    Public Function F_ReplaceKansuji(ByVal value As String) As String
        ' Builds the result in RETCode and the current numeral run in CNV, so the text outside a
        ' run is copied unchanged. For example 第三十五条 gives 第35条: 第 is copied, 三十五 forms the run,
        ' and 条 closes it, which converts the run to 35.
        Dim i As Integer
        Dim isKansuji As Integer
        Dim s As String
        Dim CNV As String = String.Empty
        Dim RETCode As String = String.Empty
        Dim KanFlag As Byte


        ' KanFlag is 1 while a run is open. It decides whether a closing character must first
        ' flush CNV, and whether zeros may join.
        KanFlag = 0

        For i = 1 To Len(value)
            s = Mid(value, i, 1) '1文字づつ判定
            ' PrevChar is the previous character only while a run is open, so 〇 and ０ join a run
            ' but never start one.
            isKansuji = F_CheckKansuji(s, If(KanFlag = 1, Mid(value, i - 1, 1), ""))
            If isKansuji Then '漢数字だったら
                CNV = CNV & s
                KanFlag = 1
                '連続しない場合
            Else
                If KanFlag Then
                    ' The run ends at the first character that is not a numeral. The run is
                    ' converted and appended before that character so the order of the text is
                    ' kept.
                    RETCode = RETCode & F_Kansuji2Suji(CNV)
                    CNV = ""
                    KanFlag = 0
                End If
                RETCode = RETCode & s
            End If
        Next

        '末尾が漢数字の場合
        If KanFlag Then
            ' A run that reaches the end of the text has no closing character, so it is flushed
            ' here.
            RETCode = RETCode & F_Kansuji2Suji(CNV)
        End If

        Return RETCode

    End Function

    ''' <summary>
    ''' 漢数字が兆までを変換する(連続した漢数字に対応)
    ''' </summary>
    ''' <param name="value">変換文字列(漢数字)</param>
    ''' <remarks></remarks>
    Public Function F_Kansuji2Suji(ByVal value As String) As String

        ' S_ReplaceKansuji works on this method's own copy of value, because the parameter is
        ' ByVal, so the caller's string is left alone. A position of 0 from InStr means that unit
        ' is absent. Each group slice runs from just after the next higher unit found up to the
        ' unit itself.
        Dim cho As Integer
        Dim OKU As Integer
        Dim man As Integer
        Dim num As Integer
        Dim intPos As Integer
        Dim intPos1 As Integer
        Dim intPos2 As Integer
        Dim strValue As String = String.Empty

        '2009/08/25 圧縮後の最後が0の場合、連続した0を変換するとエラーになるため抜き取り
        S_ReplaceKansuji(value)

        man = 0
        cho = 0
        OKU = 0
        num = 0

        ''(問題)を数字に変換する

        ''''※文字文字列中の位置を取得
        '兆
        intPos = InStr(1, value, KANSUJI_TYOU)
        '億
        intPos1 = InStr(1, value, KANSUJI_OKU)
        '万
        intPos2 = InStr(1, value, KANSUJI_MAN)

        ''''※文字文字列を抽出

        '兆
        '兆の位置が1より大きい場合
        If intPos > 1 Then
            ''2009/08/03 漢数字の長さを８にチェック
            cho = F_Get4Keta(Left(value, intPos - 1))
        End If

        '億
        If intPos1 <= 5 And intPos1 >= 2 Then
            ' If 兆 is absent, intPos is 0, so Mid from position 1 takes the same text as Left.
            ' Left is used when 兆 stands after 億.
            OKU = F_Get4Keta(If(intPos < intPos1, Mid(value, intPos + 1, intPos1 - intPos - 1), Left(value, intPos1 - 1)))
        ElseIf intPos1 > 5 Then
            If intPos
                ' A nonzero intPos means 兆 is present, and the 億 group starts right after it.
                OKU = F_Get4Keta(Mid(value, intPos + 1, intPos1 - intPos - 1))
            Else
                OKU = F_Get4Keta(Left(value, intPos1 - 1))
            End If
        End If

        '万
        If intPos2 <= 5 And intPos2 >= 2 Then
            ' The later of the 兆 and 億 positions marks where the 万 group starts. For 三億五万二十, 億 is
            ' at 2 and 万 is at 4, so the slice is 五 and man = 5.
            Dim higherUnitPos As Integer = Math.Max(intPos, intPos1)
            man = F_Get4Keta(If(higherUnitPos < intPos2, Mid(value, higherUnitPos + 1, intPos2 - higherUnitPos - 1), Left(value, intPos2 - 1)))
        ElseIf intPos2 > 5 Then
            If intPos1
                ' 億 is tried before 兆 because it sits closer to 万. When both are present, the 万
                ' group starts after 億.
                man = F_Get4Keta(Mid(value, intPos1 + 1, intPos2 - intPos1 - 1))
            ElseIf intPos
                man = F_Get4Keta(Mid(value, intPos + 1, intPos2 - intPos - 1))
            Else
                man = F_Get4Keta(Left(value, intPos2 - 1))
            End If
        End If

        '1-9
        If Not intPos = Len(value) And _
           Not intPos1 = Len(value) And _
           Not intPos2 = Len(value) Then
            ' The ones group is the text after the lowest unit present. It is skipped when any
            ' unit is the last character, so 三万 gives num 0 and the result 30000.
            If intPos2 Then
                num = F_Get4Keta(Mid(value, intPos2 + 1))
            ElseIf intPos1 Then
                num = F_Get4Keta(Mid(value, intPos1 + 1))
            ElseIf intPos Then
                num = F_Get4Keta(Mid(value, intPos + 1))
            Else
                ' A run with no large unit is a single group.
                num = F_Get4Keta(value)
            End If
        Else
            num = 0
        End If

        '各位の値を文字列に結合する

        If cho Then
            ' The leading group is written without padding so the result has no leading zeros.
            strValue = Format(cho, "")
        End If

        ' Each group after the first non-empty one is padded to four digits. 三億五万二十 gives 3, then
        ' 0005, then 0020, which makes 300050020.
        If OKU Then
            If Len(strValue) Then
                strValue = strValue & Format(OKU, "0000")
            Else
                strValue = Format(OKU, "")
            End If
        Else
            ' An empty group adds 0000 only after a higher group has been written. Before that it
            ' adds nothing.
            If Len(strValue) Then strValue = strValue & "0000"
        End If

        If man Then
            If Len(strValue) Then
                strValue = strValue & Format(man, "0000")
            Else
                strValue = Format(man, "")
            End If
        Else
            If Len(strValue) Then strValue = strValue & "0000"
        End If

        If num Then
            If Len(strValue) Then
                strValue = strValue & Format(num, "0000")
            Else
                strValue = Format(num, "")
            End If
        Else
            If Len(strValue) Then
                strValue = strValue & "0000"
            Else
                ' When every group is 0 (for example 零, or an empty string), the result is 0 and
                ' not an empty string.
                strValue = "0"
            End If
        End If


        Return strValue

    End Function

    ''' <summary>
    ''' 旧漢数字を単位に合わせ置換する
    ''' </summary>
    ''' <param name="value">変換文字列(漢数字)</param>
    ''' <remarks></remarks>
    Private Sub S_ReplaceKansuji(ByRef value As String)

        ' Each Do loop finds the first remaining occurrence and replaces it, repeating until none
        ' is left. This works because the replacement never equals the searched character. The
        ' units are made uniform before the digits.
        Dim intKanPos As Integer

        '先に単位を統一する
        Do
            intKanPos = InStr(1, value, OLD_KANSUJI_MAN, CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_MAN
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "仟", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_SEN
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "阡", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_SEN
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "佰", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_HYAKU
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "陌", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_HYAKU
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "卅", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                ' 卅 expands to 三十, so the string grows by one character. It is rebuilt with Left
                ' and Mid because the Mid statement only overwrites within the existing length.
                value = Left(value, intKanPos - 1) & KANSUJI_SAN & KANSUJI_JYU & Mid(value, intKanPos + 1)
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "廿", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                value = Left(value, intKanPos - 1) & KANSUJI_NI & KANSUJI_JYU & Mid(value, intKanPos + 1)
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "拾", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_JYU
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "玖", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_KYU
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "捌", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_HATI
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "漆", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_NANA
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "陸", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_ROKU
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "伍", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_GO
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "肆", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_SHI
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "参", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_SAN
            End If
        Loop
        Do
            intKanPos = InStr(1, value, "參", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_SAN
            End If
        Loop
        Do
            intKanPos = InStr(1, value, "弐", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_NI
            End If
        Loop
        Do
            intKanPos = InStr(1, value, "貳", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_NI
            End If
        Loop
        Do
            intKanPos = InStr(1, value, "弍", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_NI
            End If
        Loop
        Do
            intKanPos = InStr(1, value, "壱", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_ICHI
            End If
        Loop
        Do
            intKanPos = InStr(1, value, "壹", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_ICHI
            End If
        Loop

        Do
            intKanPos = InStr(1, value, "弌", CompareMethod.Binary)
            If intKanPos = 0 Then
                Exit Do
            Else
                Mid(value, intKanPos, 1) = KANSUJI_ICHI
            End If
        Loop


        ' Zeros are handled last. S_ReplaceZero decides whether to drop a zero with
        ' F_ChangeToSuji, which knows only the standard digits, so 弐〇 left unnormalized would lose
        ' its 〇 and read as 2 and not 20.
        Call S_ReplaceZero(value)


    End Sub

    ''' <summary>
    ''' 漢数字を置換後4桁の数字に変換する
    ''' </summary>
    ''' <param name="value">編集文字列(漢数字)</param>
    ''' <remarks></remarks>
    Private Function F_Get4Keta(ByVal value As String) As Integer

        ' Evaluates one group made of 千, 百, 十 and digits as sen*1000 + hyaku*100 + jyu*10 + ichi.
        ' Each unit's multiplier is the digit just before it, or 1 when the unit opens the group.
        ' InStr finds only the first occurrence of each unit.
        Dim sen As Byte
        Dim hyaku As Byte
        Dim jyu As Byte
        Dim ichi As Byte
        Dim RetCode As Integer
        Dim MS As Integer
        Dim no As Integer

        sen = 0
        hyaku = 0
        jyu = 0
        ichi = 0

        '千
        MS = InStr(1, value, KANSUJI_SEN)
        ' For 二千五, 千 is at 2 and the character before it is 二, so sen = 2.
        If MS > 1 Then
            no = F_ChangeToSuji(Mid(value, MS - 1, 1))
            If no <> -1 Then
                sen = no
            End If
        ElseIf MS = 1 Then
            ' A 千 at the very start has an implied multiplier of 1, so 千五 is 1005.
            sen = 1
        End If

        '百
        MS = InStr(1, value, KANSUJI_HYAKU)
        If MS > 1 Then
            no = F_ChangeToSuji(Mid(value, MS - 1, 1))
            If no <> -1 Then
                hyaku = no
            Else
                ' A unit right before, as in 千百, leaves the multiplier 1.
                hyaku = 1
            End If
        ElseIf MS = 1 Then
            hyaku = 1
        End If

        '十
        MS = InStr(1, value, KANSUJI_JYU)
        If MS > 1 Then
            no = F_ChangeToSuji(Mid(value, MS - 1, 1))
            If no <> -1 Then
                jyu = no
            Else
                jyu = 1
            End If
        ElseIf MS = 1 Then
            jyu = 1
        End If
        '1-9
        If Not InStr(1, value, KANSUJI_SEN) = Len(value) And _
           Not InStr(1, value, KANSUJI_HYAKU) = Len(value) And _
           Not InStr(1, value, KANSUJI_JYU) = Len(value) Then
            ' The ones digit is the character after the lowest unit present: 十 first, then 百, then
            ' 千. For 二千五 it is 五, and with sen = 2 the result is 2005.
            If InStr(1, value, KANSUJI_JYU) Then
                no = F_ChangeToSuji(Mid(value, InStr(1, value, KANSUJI_JYU) + 1))
                If no <> -1 Then
                    ichi = no
                End If
            ElseIf InStr(1, value, KANSUJI_HYAKU) Then
                no = F_ChangeToSuji(Mid(value, InStr(1, value, KANSUJI_HYAKU) + 1))
                If no <> -1 Then
                    ichi = no
                End If
            ElseIf InStr(1, value, KANSUJI_SEN) Then
                no = F_ChangeToSuji(Mid(value, InStr(1, value, KANSUJI_SEN) + 1))
                If no <> -1 Then
                    ichi = no
                End If
            Else
                ' A group with no unit is read by F_ChangeToSuji, which looks only at its first
                ' character.
                no = F_ChangeToSuji(value)
                If no <> -1 Then
                    ichi = no
                End If
            End If
        Else
            ' This branch is taken when a unit ends the group, such as 二十, which gives 20. It is
            ' also taken for an empty group, where InStr and Len are both 0, which gives 0.
            ichi = 0
        End If

        RetCode = sen * 1000 + hyaku * 100 + jyu * 10 + ichi

        Return RetCode

    End Function

    ''' <summary>
    ''' 漢数字を数字に変換する
    ''' </summary>
    ''' <param name="value">編集文字列(漢数字)</param>
    ''' <remarks></remarks>
    Private Function F_ChangeToSuji(ByVal value As String) As Integer

        ' Only the first character is read. Units, 〇, ０ and any other character return -1, and
        ' callers use this to tell digits from units.
        Dim kan As String

        kan = Left(value, 1)
        Select Case kan
            Case KANSUJI_REI
                F_ChangeToSuji = 0
            Case KANSUJI_ICHI
                F_ChangeToSuji = 1
            Case KANSUJI_NI
                F_ChangeToSuji = 2
            Case KANSUJI_SAN
                F_ChangeToSuji = 3
            Case KANSUJI_SHI
                F_ChangeToSuji = 4
            Case KANSUJI_GO
                F_ChangeToSuji = 5
            Case KANSUJI_ROKU
                F_ChangeToSuji = 6
            Case KANSUJI_NANA
                F_ChangeToSuji = 7
            Case KANSUJI_HATI
                F_ChangeToSuji = 8
            Case KANSUJI_KYU
                F_ChangeToSuji = 9
            Case Else
                F_ChangeToSuji = -1
        End Select


    End Function

    ''' <summary>
    ''' 漢数字チェック
    ''' </summary>
    ''' <param name="value">検索文字列</param>
    ''' <param name="PrevChar">1つ前の文字</param>
    ''' <returns>0:漢数字じゃない 1:漢数字</returns>
    ''' <remarks></remarks>
    Public Function F_CheckKansuji(ByVal value As String, Optional ByVal PrevChar As String = "") As Byte
        ' Only the first character of value is tested, and the result is 1 or 0 as a Byte.
        Dim [char] As String

        '1文字目を変数にいれる
        [char] = Left(value, 1)

        Select Case [char]
            '零～五
            Case KANSUJI_REI, KANSUJI_ICHI, KANSUJI_NI, KANSUJI_SAN, KANSUJI_SHI, KANSUJI_GO
                Return 1
            '六～十
            Case KANSUJI_ROKU, KANSUJI_NANA, KANSUJI_HATI, KANSUJI_KYU, KANSUJI_JYU
                Return 1
            '百～兆
            Case KANSUJI_HYAKU, KANSUJI_SEN, KANSUJI_MAN, KANSUJI_OKU, KANSUJI_TYOU
                Return 1
            '零(数字の０)
            Case KANSUJI_ZERO_1, KANSUJI_ZERO_2
                ' The recursive call gets no PrevChar. So a zero counts only when the character
                ' before it is a non-zero numeral or another zero.
                If F_CheckKansuji(PrevChar) = 1 OrElse PrevChar = KANSUJI_ZERO_1 OrElse PrevChar = KANSUJI_ZERO_2 Then
                    Return 1
                Else
                    Return 0
                End If
            '旧漢数字判定　追加 2013/11/28
            Case OLD_KANSUJI_MAN, OLD_KANSUJI_SEN_1, OLD_KANSUJI_SEN_2, _
                 OLD_KANSUJI_HYAKU_1, OLD_KANSUJI_HYAKU_2, OLD_KANSUJI_SANJYU, _
                 OLD_KANSUJI_NIJYU, OLD_KANSUJI_JYU, OLD_KANSUJI_KYU, _
                 OLD_KANSUJI_HATI, OLD_KANSUJI_NANA, OLD_KANSUJI_ROKU, _
                 OLD_KANSUJI_GO, OLD_KANSUJI_SHI, OLD_KANSUJI_SAN_1, _
                 OLD_KANSUJI_SAN_2, OLD_KANSUJI_NI_1, OLD_KANSUJI_NI_2, OLD_KANSUJI_NI_3, _
                 OLD_KANSUJI_ICHI_1, OLD_KANSUJI_ICHI_2, OLD_KANSUJI_ICHI_3
                ' Old forms count as numerals so that runs containing them are gathered whole and
                ' normalized later.
                Return 1
            Case Else
                Return 0
        End Select


    End Function

    ''' <summary>
    ''' 漢数字のゼロ(〇・０)を位の漢数字に変換する
    ''' </summary>
    ''' <param name="value">検査する文字列</param>
    ''' <remarks></remarks>
    Private Sub S_ReplaceZero(ByRef value As String)

        ' Works in two passes, first on 〇 and then on ０. Each round handles the leftmost zero of
        ' the current kind: it either drops the zero or rewrites it as a unit, so the string
        ' changes every round until no zero of that kind is left.
        Dim bytCount As Byte

        Dim intInStr As Integer '漢数字ゼロの存在する位置を指す(左から数えて何番目にあるか)
        Dim inti As Long
        Dim j As Integer
        Dim isKansuji As Integer
        Dim ZeroKBN As String

        ' ZeroKBN is the zero character the current pass looks for, and inti counts the passes.
        ZeroKBN = "〇"

        'ゼロの漢数字を変換する
        'LOOP初回は[〇]に対しての判定　2回目は[０]に対しての判定
        inti = 1
        Do

            ' Searching again from the start each round picks up the string as the previous round
            ' left it.
            intInStr = InStr(1, value, ZeroKBN, CompareMethod.Binary)

            ' A zero right after a unit, such as the second 〇 of 二〇〇五 once the first has become
            ' 千, is an empty place and is dropped: a unit there would read as 1, as in 千百.
            If intInStr > 1 AndAlso F_ChangeToSuji(Mid(value, intInStr - 1, 1)) = -1 Then
                value = Left(value, intInStr - 1) & Mid(value, intInStr + 1)
            '[〇]を検出した場合は変換処理を行なう
            ElseIf intInStr Then
                ' bytCount starts at 1 to count the zero itself. It ends as the number of
                ' characters from the zero to the end of the run.
                bytCount = 1

                '捜した位置の次から
                For j = intInStr + 1 To Len(value)
                    '単位を捜す
                    isKansuji = F_CheckKansuji(Mid(value, j, 1), Mid(value, j - 1, 1))
                    If isKansuji Then
                        bytCount = bytCount + 1
                    Else
                        '区切っている単位が見つかったら
                        '変換する
                        Call ReplaseKansuji(bytCount, value, intInStr)
                        Exit For
                    End If
                Next j

                ' bytCount is still nonzero only when the scan reached the end of the string
                ' without meeting a non-numeral.
                If bytCount Then
                    '区切っている単位が存在しなかったら
                    Call ReplaseKansuji(bytCount, value, intInStr)
                End If

                '存在していなかったら2回目の実行を行う
            Else
                '2回目の変換指定先（全角数字の ０を設定）
                ZeroKBN = "０"
                ' The zero pass is finished. Moving inti to 2 starts the ０ pass, and moving it to
                ' 3 ends the loop.
                inti = inti + 1     ' カウント
            End If

            'LOOPの2回目まで
        Loop While inti <= 2

    End Sub

    ''' <summary>
    ''' ByRefを利用して処理を共通化していたが、意味不明なので、置換処理に使わてれいる
    ''' データを置換する為に処理を分離
    ''' </summary>
    ''' <param name="bytCount">
    '''  置き換え対象文字の数え上げ結果を代入－－此処ではカスタマイズで何故にByRef引数なのかが不明
    ''' </param>
    ''' <param name="value">
    ''' 変換する文字列
    ''' </param>
    ''' <param name="intInStr">
    ''' 変換対象の位置を示すっ文字列
    ''' </param>
    ''' <remarks></remarks>
    Private Sub ReplaseKansuji(ByRef bytCount As Byte, ByRef value As String, ByVal intInStr As Integer)

        ' A zero followed by n-1 more characters gives the digit before it a place value of 10 to
        ' the power n, so the zero becomes that unit. For 二〇〇〇〇〇, the first 〇 has bytCount 5 and
        ' becomes 十万, giving 二十万〇〇〇〇. The later zeros then follow 万 and are dropped, and the
        ' result is 200000.
        Select Case bytCount
            '十～千
            Case 1 ' is = 10
                ' value 文字列に置換
                Mid(value, intInStr, 1) = KANSUJI_JYU       ' intInStrの位置（１字）を KANSUJI_JYU文字で置換
            Case 2   'Is = 100
                ' value 文字列置換
                Mid(value, intInStr, 1) = KANSUJI_HYAKU
            Case 3  'Is = 1000
                ' value 文字列置換
                Mid(value, intInStr, 1) = KANSUJI_SEN
            '万～兆
            Case 4  'Is = 10000
                ' value 文字列置換
                Mid(value, intInStr, 1) = KANSUJI_MAN
            Case 5  'Is = 100000
                ' Two-character units lengthen the string, so it is rebuilt with Left and Mid
                ' rather than overwritten in place.
                value = Left(value, intInStr - 1) & KANSUJI_JYU & KANSUJI_MAN & Mid(value, intInStr + 1)
            Case 6  'Is = 1000000
                value = Left(value, intInStr - 1) & KANSUJI_HYAKU & KANSUJI_MAN & Mid(value, intInStr + 1)
            Case 7  'Is = 10000000
                value = Left(value, intInStr - 1) & KANSUJI_SEN & KANSUJI_MAN & Mid(value, intInStr + 1)
            '億
            Case 8  'Is = 100000000
                ' value 文字列置換
                Mid(value, intInStr, 1) = KANSUJI_OKU
            Case 9  'Is = 1000000000
                value = Left(value, intInStr - 1) & KANSUJI_JYU & KANSUJI_OKU & Mid(value, intInStr + 1)
            Case 10  'Is = 10000000000
                value = Left(value, intInStr - 1) & KANSUJI_HYAKU & KANSUJI_OKU & Mid(value, intInStr + 1)
            Case 11  'Is = 100000000000
                value = Left(value, intInStr - 1) & KANSUJI_SEN & KANSUJI_OKU & Mid(value, intInStr + 1)
            '兆
            Case 12  'Is = 1000000000000
                ' value　文字列置換
                Mid(value, intInStr, 1) = KANSUJI_TYOU
            Case 13  'Is = 10000000000000
                value = Left(value, intInStr - 1) & KANSUJI_JYU & KANSUJI_TYOU & Mid(value, intInStr + 1)
            Case 14  'Is = 100000000000000
                value = Left(value, intInStr - 1) & KANSUJI_HYAKU & KANSUJI_TYOU & Mid(value, intInStr + 1)
            Case 15  'Is = 1000000000000000
                value = Left(value, intInStr - 1) & KANSUJI_SEN & KANSUJI_TYOU & Mid(value, intInStr + 1)
        End Select                      ' 上記ＣａｓｅからＥｎｄまで処理
        ' Clearing the count tells S_ReplaceZero that this zero has been replaced, so it is not
        ' replaced a second time after the scan.
        bytCount = 0
    End Sub
End Class
