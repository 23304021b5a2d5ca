' Breaks long Japanese addresses and recipient names into CRLF-separated lines so that no line
' goes over LineLength bytes, as counted by the ShiftJis helper. EditAddress first puts a break
' after the prefecture and municipality part or before the first digit. It then splits the lines
' further at a half-width space (AddressCheck3), before a digit (AddressCheck2) and finally at a
' fixed byte width (AddressCheck4), repeating until the line count stops changing. EditName works
' the same way with a company-form marker, a space or the width. Both public entry points set
' mintMiddleLineLength before the private helpers run, because those helpers read it.
' GetMaxByteInCtrl can supply a LineLength measured from a report control's font.
Imports Tortevex.Tsuhan.Common

Public Class InsertCrLf

    ''' <summary>
    ''' Maximum number of bytes allowed on one output line; all splitting compares byte positions
    ''' against it.
    ''' </summary>
    Private _LineLength As Integer
    ''' <summary>
    ''' Lower bound for a break position, set to 60% of LineLength by EditAddress and EditName. A
    ''' break found earlier than this is ignored so the first line does not come out too short.
    ''' </summary>
    Private mintMiddleLineLength As Integer
    ''' <summary>
    ''' Holds fifteen place names (indices 0 to 14). SetException fills them at the start of each
    ''' AddressCheck1 call, and they are cleared again at its end.
    ''' </summary>
    Private mstrException(14) As String
    Private _IsSmallFont As Boolean = False


    ''' <summary>
    ''' Byte-based string helper (LenB, LeftB, MidB, InStrB, CheckMultiByteChar) used for every
    ''' width measurement and cut in this class.
    ''' </summary>
    Private sjisEnc As New Tortevex.Tsuhan.Common.ShiftJis

    Public Property LineLength() As Integer
        Get
            Return _LineLength
        End Get
        Set(ByVal value As Integer)
            _LineLength = value
        End Set
    End Property

    ''' <summary>
    ''' フォントを小さくするかのフラグ
    ''' </summary>
    Public Property IsSmallFont() As Boolean
        Get
            Return _IsSmallFont
        End Get
        Set(ByVal value As Boolean)
            _IsSmallFont = value
        End Set
    End Property

    ''' <summary>
    ''' 住所を編集します。
    ''' </summary>
    ''' <param name="strAddress">住所</param>
    ''' <returns>編集後の住所</returns>
    ''' <remarks>住所を編集します。</remarks>
    Public Function EditAddress(ByVal strAddress As String) As String

        Dim i As Integer
        Dim strWork() As String
        Dim strBuf As String = String.Empty

        ' Blank lines are dropped first, so only real content lines count towards the length
        ' checks below.
        Erase_Crlf(strAddress)

        ' An empty address returns empty, and one that already fits in LineLength bytes is
        ' returned as is with no break added.
        If Len(strAddress) = 0 Then
            Return String.Empty
        Else
            If sjisEnc.LenB(strAddress) <= LineLength Then
                Return strAddress
            End If
        End If

        ' Example: LineLength 40 gives Int(24.0) = 24, so a break is only accepted at byte 24 or
        ' later.
        mintMiddleLineLength = Int(LineLength * 0.6)

        ' AddressCheck1 returns the address with at most one CRLF inserted; splitting on it gives
        ' the working line array.
        strWork = Split(AddressCheck1(strAddress), vbCrLf)

        ' A space-based split runs before the digit split, so a space in the 60–100% range takes
        ' priority.
        AddressCheck3(strWork)

        ' The line count is recorded before the digit and space splits so that the code can tell
        ' whether they added any lines.
        i = UBound(strWork)

        AddressCheck2(strWork)

        AddressCheck3(strWork)

        ' When AddressCheck2 or AddressCheck3 added lines, one width-split pass runs before the
        ' loop below.
        If i <> UBound(strWork) Then
            AddressCheck4(strWork)
        End If

        ' Each AddressCheck4 pass splits every over-long line only once, so passes repeat until a
        ' pass leaves the line count unchanged, meaning no line needed cutting.
        Do
            i = UBound(strWork)

            AddressCheck4(strWork)
        Loop Until i = UBound(strWork)

        ' Empty entries are skipped while the lines are joined. Every kept line is prefixed with
        ' CRLF, and Mid(..., 3) then strips the two leading CRLF characters.
        For i = 0 To UBound(strWork)
            Dim strWork2 As String = strWork(i)
            If Len(strWork2) <> 0 Then
                strBuf += vbCrLf & strWork2
            End If
        Next
        strWork = Nothing

        Return Mid(strBuf, 3)

    End Function


    ''' <summary>
    ''' 住所の「都道府県」＋「市区町村郡」をチェックします。
    ''' </summary>
    ''' <param name="Address">住所</param>
    Private Function AddressCheck1(ByVal Address As String) As String

        Dim i, intPos1, intPos2, intPos3, intPos4, intFlg As Integer
        Dim strWork As String
        Dim strWork2 As String
        Dim strJyuusyo As String

        ' Finds the prefecture plus city, ward, county or town prefix of the address and puts one
        ' CRLF after it if its byte length is within [mintMiddleLineLength, LineLength). Otherwise
        ' the whole address is cut at LineLength, but only when the text before its first digit is
        ' already wider than LineLength.
        strJyuusyo = Address

        SetException()


        '都道府県が京都府、北海道がいたら
        intFlg = 0
        ' The three fixed prefixes are matched first, and the flag picks the municipality search
        ' below: 1 for Tokyo (ward, city or county), 2 to 4 for the others (city or county), 0
        ' when no prefecture is found.
        If StrComp(Left(strJyuusyo, 3), "京都府") = 0 Then
            strWork = "京都府"
            intFlg = 3
        ElseIf StrComp(Left(strJyuusyo, 3), "北海道") = 0 Then
            strWork = "北海道"
            intFlg = 2
        ElseIf StrComp(Left(strJyuusyo, 3), "東京都") = 0 Then
            strWork = "東京都"
            intFlg = 1
        Else
            'intPos1へ住所先頭から「府」を探した位置を格納
            intPos1 = InStr(2, strJyuusyo, "府")
            ' Accepts 府 or 県 only at character 2 to 4, so the prefecture name is two to four
            ' characters long. A later 府 or 県 in the address is not treated as a prefecture.
            If intPos1 > 0 And intPos1 < 5 Then
                '府までを採取
                strWork = Left(strJyuusyo, intPos1)
                '不要項目フラグ設定（府）
                intFlg = 3
            Else
                '不要項目フラグ設定（県）
                intPos1 = InStr(2, strJyuusyo, "県")
                If intPos1 > 0 And intPos1 < 5 Then
                    strWork = Left(strJyuusyo, intPos1)
                    intFlg = 4
                Else
                    strWork = ""
                    intFlg = 0
                End If
            End If
        End If

        ' strJyuusyo now holds the address after the prefecture. strWork holds the prefecture (or
        ' nothing), and municipality text is appended to it below.
        strJyuusyo = Mid(strJyuusyo, Len(strWork) + 1)
        '住所欄から採取した文字列を削除

        '例外処理設定
        i = 0
        ' These names contain 市, 郡, 町 or 村 inside them, which would make the position search stop
        ' too early. For example, with 四日市市 the search for 市 from position 2 finds character 3,
        ' not 4. A listed name is therefore taken whole, and the search below is skipped.
        For intPos1 = 0 To UBound(mstrException)
            strWork2 = mstrException(intPos1)
            If StrComp(Left(strJyuusyo, Len(strWork2)), strWork2) = 0 Then
                strWork += strWork2
                i = 1
                Exit For
            End If
        Next intPos1
        'mstrException配列にある住所だけを抽出、strworkへセット

        '例外じゃなければ
        If i = 0 Then

            ' When the prefecture was not recognised (flag 0), no case matches, and strWork stays
            ' empty apart from any exception name.
            Select Case intFlg
                Case 1
                    '東京チェック
                    intPos2 = InStr(2, strJyuusyo, "区")
                    intPos3 = InStr(2, strJyuusyo, "市")
                    intPos4 = InStr(2, strJyuusyo, "郡")

                    ' For Tokyo, the earliest of 区, 市 and 郡 ends the municipality. If 郡 comes
                    ' first, the nearer of 町 or 村 after it ends the prefix, or 郡 itself if neither
                    ' follows. If none of the three is found, only the prefecture is kept.
                    Select Case True
                        Case (intPos2 > 0 And intPos3 > 0 And intPos4 > 0)
                            If intPos2 < intPos3 Then
                                '区が最初
                                If intPos2 < intPos4 Then
                                    strWork += Left(strJyuusyo, intPos2)
                                Else
                                    ' The search starts two characters after 郡 so that a 町 or 村
                                    ' right after it is skipped. The nearer of the two ends the
                                    ' prefix.
                                    intPos2 = InStr(intPos4 + 2, strJyuusyo, "町")
                                    intPos3 = InStr(intPos4 + 2, strJyuusyo, "村")

                                    Select Case True
                                        Case (intPos2 > 0 And intPos3 > 0)
                                            If intPos2 < intPos3 Then
                                                strWork += Left(strJyuusyo, intPos2)
                                            Else
                                                strWork += Left(strJyuusyo, intPos3)
                                            End If
                                        Case (intPos2 > 0 And intPos3 = 0)
                                            strWork += Left(strJyuusyo, intPos2)
                                        Case (intPos2 = 0 And intPos3 > 0)
                                            strWork += Left(strJyuusyo, intPos3)
                                        Case Else
                                            strWork += Left(strJyuusyo, intPos4)
                                    End Select
                                End If
                            ElseIf intPos3 < intPos4 Then
                                strWork += Left(strJyuusyo, intPos3)
                            Else
                                intPos2 = InStr(intPos4 + 2, strJyuusyo, "町")
                                intPos3 = InStr(intPos4 + 2, strJyuusyo, "村")

                                Select Case True
                                    Case (intPos2 > 0 And intPos3 > 0)
                                        If intPos2 < intPos3 Then
                                            strWork += Left(strJyuusyo, intPos2)
                                        Else
                                            strWork += Left(strJyuusyo, intPos3)
                                        End If
                                    Case (intPos2 > 0 And intPos3 = 0)
                                        strWork += Left(strJyuusyo, intPos2)
                                    Case (intPos2 = 0 And intPos3 > 0)
                                        strWork += Left(strJyuusyo, intPos3)
                                    Case Else
                                        strWork += Left(strJyuusyo, intPos4)
                                End Select
                            End If
                        Case (intPos2 > 0 And intPos3 > 0 And intPos4 = 0)
                            If intPos2 < intPos3 Then
                                strWork += Left(strJyuusyo, intPos2)
                            Else
                                strWork += Left(strJyuusyo, intPos3)
                            End If
                        Case (intPos2 > 0 And intPos3 = 0 And intPos4 > 0)
                            If intPos2 < intPos4 Then
                                strWork += Left(strJyuusyo, intPos2)
                            Else
                                intPos2 = InStr(intPos4 + 2, strJyuusyo, "町")
                                intPos3 = InStr(intPos4 + 2, strJyuusyo, "村")

                                Select Case True
                                    Case (intPos2 > 0 And intPos3 > 0)
                                        If intPos2 < intPos3 Then
                                            strWork += Left(strJyuusyo, intPos2)
                                        Else
                                            strWork += Left(strJyuusyo, intPos3)
                                        End If
                                    Case (intPos2 > 0 And intPos3 = 0)
                                        strWork += Left(strJyuusyo, intPos2)
                                    Case (intPos2 = 0 And intPos3 > 0)
                                        strWork += Left(strJyuusyo, intPos3)
                                    Case Else
                                        strWork += Left(strJyuusyo, intPos4)
                                End Select
                            End If
                        Case (intPos2 = 0 And intPos3 > 0 And intPos4 > 0)
                            If intPos3 < intPos4 Then
                                strWork += Left(strJyuusyo, intPos3)
                            Else
                                intPos2 = InStr(intPos4 + 2, strJyuusyo, "町")
                                intPos3 = InStr(intPos4 + 2, strJyuusyo, "村")

                                Select Case True
                                    Case (intPos2 > 0 And intPos3 > 0)
                                        If intPos2 < intPos3 Then
                                            strWork += Left(strJyuusyo, intPos2)
                                        Else
                                            strWork += Left(strJyuusyo, intPos3)
                                        End If
                                    Case (intPos2 > 0 And intPos3 = 0)
                                        strWork += Left(strJyuusyo, intPos2)
                                    Case (intPos2 = 0 And intPos3 > 0)
                                        strWork += Left(strJyuusyo, intPos3)
                                    Case Else
                                        strWork += Left(strJyuusyo, intPos4)
                                End Select
                            End If
                        Case (intPos2 > 0 And intPos3 = 0 And intPos4 = 0)
                            strWork += Left(strJyuusyo, intPos2)
                        Case (intPos2 = 0 And intPos3 > 0 And intPos4 = 0)
                            strWork += Left(strJyuusyo, intPos3)
                        Case (intPos2 = 0 And intPos3 = 0 And intPos4 > 0)
                            intPos2 = InStr(intPos4 + 2, strJyuusyo, "町")
                            intPos3 = InStr(intPos4 + 2, strJyuusyo, "村")

                            Select Case True
                                Case (intPos2 > 0 And intPos3 > 0)
                                    If intPos2 < intPos3 Then
                                        strWork += Left(strJyuusyo, intPos2)
                                    Else
                                        strWork += Left(strJyuusyo, intPos3)
                                    End If
                                Case (intPos2 > 0 And intPos3 = 0)
                                    strWork += Left(strJyuusyo, intPos2)
                                Case (intPos2 = 0 And intPos3 > 0)
                                    strWork += Left(strJyuusyo, intPos3)
                                Case Else
                                    strWork += Left(strJyuusyo, intPos4)
                            End Select

                    End Select

                ' Outside Tokyo, 区 is not searched, so a prefix ends at the earlier of 市 or 郡. A 郡
                ' is extended to the following 町 or 村 as in the Tokyo branch.
                Case 2, 3, 4
                    '都道府県で京都府,県,北海道チェック
                    intPos3 = InStr(2, strJyuusyo, "市")
                    intPos4 = InStr(2, strJyuusyo, "郡")

                    Select Case True
                        Case (intPos3 > 0 And intPos4 > 0)
                            If intPos3 < intPos4 Then
                                strWork += Left(strJyuusyo, intPos3)
                            Else
                                intPos2 = InStr(intPos4 + 2, strJyuusyo, "町")
                                intPos3 = InStr(intPos4 + 2, strJyuusyo, "村")

                                Select Case True
                                    Case (intPos2 > 0 And intPos3 > 0)
                                        If intPos2 < intPos3 Then
                                            strWork += Left(strJyuusyo, intPos2)
                                        Else
                                            strWork += Left(strJyuusyo, intPos3)
                                        End If
                                    Case (intPos2 > 0 And intPos3 = 0)
                                        strWork += Left(strJyuusyo, intPos2)
                                    Case (intPos2 = 0 And intPos3 > 0)
                                        strWork += Left(strJyuusyo, intPos3)
                                    Case Else
                                        strWork += Left(strJyuusyo, intPos4)
                                End Select
                            End If
                        Case (intPos3 > 0 And intPos4 = 0)
                            '市があり、郡がなかったら
                            strWork += Left(strJyuusyo, intPos3)
                        Case (intPos3 = 0 And intPos4 > 0)
                            '市がなく、郡があったら
                            intPos2 = InStr(intPos4 + 2, strJyuusyo, "町")
                            intPos3 = InStr(intPos4 + 2, strJyuusyo, "村")

                            Select Case True
                                Case (intPos2 > 0 And intPos3 > 0)
                                    If intPos2 < intPos3 Then
                                        strWork += Left(strJyuusyo, intPos2)
                                    Else
                                        strWork += Left(strJyuusyo, intPos3)
                                    End If
                                Case (intPos2 > 0 And intPos3 = 0)
                                    strWork += Left(strJyuusyo, intPos2)
                                Case (intPos2 = 0 And intPos3 > 0)
                                    strWork += Left(strJyuusyo, intPos3)
                                Case Else
                                    strWork += Left(strJyuusyo, intPos4)
                            End Select
                    End Select

            End Select

        End If


        ' Example with LineLength 40 (lower bound 24): a 13-character full-width prefix is 26
        ' bytes, which is within [24, 40), so the CRLF goes after character 13. The cut uses the
        ' prefix's character count on the original Address, which starts with that prefix.
        If sjisEnc.LenB(strWork) >= mintMiddleLineLength And sjisEnc.LenB(strWork) < LineLength Then
            AddressCheck1 = Left(Address, Len(strWork)) & vbCrLf & Mid(Address, Len(strWork) + 1)
        Else
            Dim c As String = String.Empty
            Dim byteCnt As Integer = 0

            ' sjisワーク配列の中から最初の数値を見つけだす
            For intPos2 = 1 To Len(Address)
                ' byteCnt keeps a running total of bytes up to and including the first character
                ' whose half-width form IsNumeric accepts.
                c = Mid(Address, intPos2, 1)
                byteCnt += sjisEnc.LenB(c)
                If IsNumeric(StrConv(c, VbStrConv.Narrow)) Then
                    Exit For
                End If
            Next intPos2
            ' 名称の中の数字の手前で改行しない場合
            If intPos2 <= Len(Address) Then
                ' Subtracting the digit's own bytes gives the width of the text before the first
                ' digit. Only when that alone exceeds LineLength is a hard break inserted.
                ' Otherwise later passes do the splitting.
                If (byteCnt - sjisEnc.LenB(c)) > LineLength Then
                    AddressCheck1 = InsertCrlf_ToString(Address, LineLength)
                Else
                    AddressCheck1 = Address
                End If
            Else
                AddressCheck1 = Address
            End If
        End If

        ' The exception table is blanked after every call and SetException refills it at the next
        ' call, so the two must stay paired.
        Array.Clear(mstrException, 0, mstrException.Length)
    End Function

    ''' <summary>
    ''' 例外処理用地域名設定
    ''' </summary>
    ''' <remarks>
    ''' 追加したい地域は、下の例にならってこの中に追加する
    ''' </remarks>
    Private Sub SetException()
        ' Order matters only in that the first listed name matching the start of the remaining
        ' address wins.
        mstrException(0) = "小郡市"
        mstrException(1) = "八日市場市"
        mstrException(2) = "今市市"
        mstrException(3) = "四日市市"
        mstrException(4) = "八日市市"
        mstrException(5) = "廿日市市"
        mstrException(6) = "余市郡"
        mstrException(7) = "高市郡"
        mstrException(8) = "杵島郡"
        mstrException(9) = "大町町"
        mstrException(10) = "北松浦郡鹿町町"
        mstrException(11) = "蒲郡市"
        ' 11016 送り状 20111017 群馬県に同じ名称の村があることが発覚 ->
        mstrException(12) = "佐波郡玉村町"
        mstrException(13) = "恵那郡岩村町"
        mstrException(14) = "東宇和島郡野村町"
        ' <- 11016 送り状 20111017 群馬県に同じ名称の村があることが発覚

    End Sub

    ''' <summary>
    ''' Splits each line wider than LineLength just before its first digit. The digit is found by
    ''' narrowing each character and testing IsNumeric, and its byte position comes from InStrB. The
    ''' split is made only if that position is at least mintMiddleLineLength; other lines pass
    ''' through unchanged. Example: LineLength 40, digit at byte 30 gives lines of bytes 1–29 and 30
    ''' onwards.
    ''' </summary>
    Private Sub AddressCheck2(ByRef strAddress() As String)
        Dim i As Integer
        Dim iPos As Integer
        Dim iCntr As Integer
        Dim strWork As String
        Dim strChar As String
        Dim Num As String
        Dim strSjis() As String = Nothing

        iCntr = 0
        For i = 0 To UBound(strAddress)
            strWork = strAddress(i)
            ' strSjis grows one slot per output line. iCntr can move ahead of i when a line is
            ' split in two, and the array replaces the caller's array by reference.
            ReDim Preserve strSjis(iCntr)
            If sjisEnc.LenB(strWork) > LineLength Then
                Num = ""
                For iPos = 1 To Len(strWork)
                    strChar = StrConv(Mid(strWork, iPos, 1), vbNarrow)
                    If IsNumeric(strChar) Then
                        Num = strChar
                        Exit For
                    End If
                Next iPos
                If Len(Num) Then
                    iPos = sjisEnc.InStrB(strWork, Num, 1, CompareMethod.Text)
                    If iPos >= mintMiddleLineLength Then
                        strSjis(iCntr) = sjisEnc.LeftB(strWork, iPos - 1)
                        iCntr = iCntr + 1
                        ReDim Preserve strSjis(iCntr)
                        strSjis(iCntr) = sjisEnc.MidB(strWork, iPos)
                    Else
                        strSjis(iCntr) = strWork
                    End If
                Else
                    strSjis(iCntr) = strWork
                End If
            Else
                strSjis(iCntr) = strWork
            End If
            iCntr = iCntr + 1
        Next
        strAddress = strSjis
        strSjis = Nothing
    End Sub

    ''' <summary>
    ''' Splits any line whose first half-width space sits at a byte position in
    ''' [mintMiddleLineLength, LineLength), dropping the space. This also applies to lines that
    ''' already fit.
    ''' </summary>
    Private Sub AddressCheck3(ByRef strAddress() As String)
        Dim i As Integer
        Dim iPos As Integer
        Dim iCntr As Integer
        Dim strWork As String
        Dim strSjis() As String = Nothing

        iCntr = 0
        For i = 0 To UBound(strAddress)
            strWork = strAddress(i)
            ReDim Preserve strSjis(iCntr)
            iPos = sjisEnc.InStrB(strWork, Space(1), 1, CompareMethod.Text)
            If iPos >= mintMiddleLineLength And iPos < LineLength Then
                strSjis(iCntr) = sjisEnc.LeftB(strWork, iPos - 1)
                iCntr = iCntr + 1
                ReDim Preserve strSjis(iCntr)
                ' The rest starts after the space, skipping as many bytes as the character read
                ' from byte iPos-1 is wide. For a half-width character before the space that is 1,
                ' so the rest starts at iPos+1.
                strSjis(iCntr) = sjisEnc.MidB(strWork, iPos + sjisEnc.LenB(Microsoft.VisualBasic.Left(sjisEnc.MidB(strWork, iPos - 1), 1)))
            Else
                strSjis(iCntr) = strWork
            End If
            iCntr = iCntr + 1
        Next
        strAddress = strSjis
        strSjis = Nothing
    End Sub

    ''' <summary>
    ''' Cuts each line longer than LineLength near byte LineLength. It avoids cutting between two
    ''' digits or two letters, such as inside a house number, by stepping back to the last other
    ''' character. Each call cuts a line once, so EditAddress loops it.
    ''' </summary>
    Private Sub AddressCheck4(ByRef strAddress() As String)
        Dim i, iPos, iPos2, iPos3, iFlg As Integer
        Dim strWork, strWork1, strWork2 As String
        Dim strSjis() As String = Nothing

        iPos2 = 0
        iFlg = 0
        For i = 0 To UBound(strAddress)
            strWork = strAddress(i)
            ReDim Preserve strSjis(iPos2)
            If sjisEnc.LenB(strWork) > LineLength Then
                ' Default cut length is iPos + 1 = LineLength. In the ANK2BYTE case iPos drops by
                ' one, giving LineLength - 1, so the double-byte character starting at byte
                ' LineLength moves whole to the next line. Example, LineLength 40: KANJI at byte
                ' 40 gives a 40-byte first line; ANK2BYTE gives 39.
                iPos = LineLength - 1
                ' strWork1 is the character ending at the cut and strWork2 the one after it, both
                ' narrowed. The offsets show that ANK2BYTE is treated as the first byte and KANJI
                ' as the second byte of a double-byte character.
                Select Case sjisEnc.CheckMultiByteChar(strWork, LineLength)
                    Case ShiftJis.CharCode.ANK2BYTE
                        If sjisEnc.CheckMultiByteChar(strWork, LineLength - 1) = ShiftJis.CharCode.KANJI Then
                            strWork1 = StrConv(sjisEnc.MidB(strWork, LineLength - 2, 2), vbNarrow)
                        Else
                            strWork1 = StrConv(Microsoft.VisualBasic.Left(sjisEnc.MidB(strWork, LineLength - 1), 1), vbNarrow)
                        End If
                        strWork2 = StrConv(Microsoft.VisualBasic.Left(sjisEnc.MidB(strWork, LineLength), 1), vbNarrow)
                        iPos = iPos - 1
                    Case ShiftJis.CharCode.KANJI
                        strWork1 = StrConv(sjisEnc.MidB(strWork, LineLength - 1, 2), vbNarrow)
                        strWork2 = StrConv(Microsoft.VisualBasic.Left(sjisEnc.MidB(strWork, LineLength + 1), 1), vbNarrow)
                    Case Else
                        strWork1 = sjisEnc.MidB(strWork, LineLength, 1)
                        strWork2 = StrConv(Microsoft.VisualBasic.Left(sjisEnc.MidB(strWork, LineLength + 1), 1), vbNarrow)
                End Select
                ' 番地、枝番で改行しない
                If (IsNumeric(strWork1) And IsNumeric(strWork2)) Or (IsAlphabet(strWork1, CompareMethod.Text) And IsAlphabet(strWork2, CompareMethod.Text)) Then

                    ' Walks back from the cut byte to byte 2 and cuts after the first character
                    ' that is neither a digit nor a letter. When that character is double-byte,
                    ' iFlg = 1 makes the loop skip its leading byte on the next step.
                    For iPos3 = iPos To 2 Step -1
                        iFlg = 0
                        If sjisEnc.CheckMultiByteChar(strWork, iPos3) = ShiftJis.CharCode.KANJI Then
                            strWork1 = StrConv(Microsoft.VisualBasic.Left(sjisEnc.MidB(strWork, iPos3 - 1), 1), vbNarrow)
                            iFlg = 1
                        Else
                            strWork1 = StrConv(Microsoft.VisualBasic.Left(sjisEnc.MidB(strWork, iPos3), 1), vbNarrow)
                        End If

                        Select Case True
                            Case IsNumeric(strWork1)
                            Case IsAlphabet(strWork1, CompareMethod.Text)
                            Case Else
                                strSjis(iPos2) = sjisEnc.LeftB(strWork, iPos3)
                                iPos2 = iPos2 + 1
                                ReDim Preserve strSjis(iPos2)
                                strSjis(iPos2) = sjisEnc.MidB(strWork, iPos3 + 1)
                                Exit For
                        End Select
                        iPos3 = iPos3 - iFlg
                    Next

                    ' If the walk finds no such character, the loop ends with iPos3 at 1 and the
                    ' line is kept whole.
                    If iPos3 = 1 Then strSjis(iPos2) = strWork
                Else
                    strSjis(iPos2) = sjisEnc.LeftB(strWork, iPos + 1)
                    iPos2 = iPos2 + 1
                    ReDim Preserve strSjis(iPos2)
                    strSjis(iPos2) = sjisEnc.MidB(strWork, iPos + 2)
                End If
            Else
                strSjis(iPos2) = strWork
            End If
            iPos2 = iPos2 + 1
        Next
        strAddress = strSjis
        strSjis = Nothing
    End Sub

    ''' <summary>
    ''' Inserts one CRLF after Length bytes. It uses Length - 1 when CheckMultiByteChar reports
    ''' ANK2BYTE at byte Length, so that the character beginning there is not split.
    ''' </summary>
    Private Function InsertCrlf_ToString(ByVal Words As String, ByVal Length As Integer) As String

        If sjisEnc.CheckMultiByteChar(Words, Length) = ShiftJis.CharCode.ANK2BYTE Then
            Words = sjisEnc.LeftB(Words, Length - 1) & vbCrLf & sjisEnc.MidB(Words, Length)
        Else
            Words = sjisEnc.LeftB(Words, Length) & vbCrLf & sjisEnc.MidB(Words, Length + 1)
        End If
        Return Words

    End Function

    ''' <summary>
    ''' Removes empty lines in place. Example: A, CRLF, CRLF, B becomes A, CRLF, B. Input with no
    ''' CRLF returns at once, unchanged.
    ''' </summary>
    Private Sub Erase_Crlf(ByRef strWords As String)

        Dim intCount As Integer
        Dim strWork As String
        Dim strWordsArray() As String

        strWordsArray = Split(strWords, vbCrLf)
        If UBound(strWordsArray) = 0 Then
            Exit Sub
        End If

        strWork = ""
        For intCount = 0 To UBound(strWordsArray)
            If Len(strWordsArray(intCount)) = 0 Then Continue For
            strWork = strWork & vbCrLf & strWordsArray(intCount)
        Next intCount

        ' The join puts CRLF before every kept line, and Mid(..., 3) removes the first one.
        strWords = Mid(strWork, 3)

    End Sub

    ''' <summary>
    ''' Same flow as EditAddress for names: SimeiCheck1 makes a first break, SimeiCheck2 repeats
    ''' until the line count is stable, and the join drops one leading half-width space from each
    ''' line. IsSmallFont is reset to False on each call.
    ''' </summary>
    Public Function EditName(ByVal strSimei As String) As String

        IsSmallFont = False

        Dim strWork() As String
        Dim strBuf As String = String.Empty
        Dim i As Integer

        Erase_Crlf(strSimei)

        ' An empty name also ends here, because a zero byte length always fits.
        If sjisEnc.LenB(strSimei) <= LineLength Then
            Return strSimei
        End If

        mintMiddleLineLength = Int(LineLength * 0.6)

        strWork = Split(SimeiCheck1(strSimei), vbCrLf)
        Do
            i = UBound(strWork)
            SimeiCheck2(strWork)
        Loop Until i = UBound(strWork)

        For i = 0 To UBound(strWork)
            Dim strWork2 As String = strWork(i)
            If Len(strWork2) <> 0 Then
                If StrComp(Left(strWork2, 1), Space(1), vbTextCompare) = 0 Then
                    strBuf = strBuf & vbCrLf & Mid(strWork2, 2)
                Else
                    strBuf = strBuf & vbCrLf & strWork2
                End If
            End If
        Next
        strWork = Nothing

        Return Mid(strBuf, 3)

    End Function

    ''' <summary>
    ''' Looks for a company-form marker from character 2 on, checking six forms in a fixed order;
    ''' the first one found is used. A marker ending at byte mintMiddleLineLength to LineLength gets
    ''' a CRLF after it; one ending beyond LineLength leads to a cut at LineLength, and one ending
    ''' earlier leaves the name unbroken. Example, LineLength 40: 株式会社 starting at byte 21 ends at
    ''' 21 + 8 - 1 = 28, so the break follows byte 28.
    ''' </summary>
    Private Function SimeiCheck1(ByVal strSimei As String) As String

        Dim iPos As Integer
        Dim iPos1, iPos2, iPos3, iPos4, iPos5, iPos6 As Integer
        Dim strWork As String

        iPos1 = InStr(2, strSimei, "株式会社")
        iPos2 = InStr(2, strSimei, "有限会社")
        iPos3 = InStr(2, strSimei, "(株)")
        iPos4 = InStr(2, strSimei, "(有)")
        iPos5 = InStr(2, strSimei, "㈱")
        iPos6 = InStr(2, strSimei, "㈲")

        If (iPos1) Then
            strWork = "株式会社"
        ElseIf (iPos2) Then
            strWork = "有限会社"
        ElseIf (iPos3) Then
            strWork = "(株)"
        ElseIf (iPos4) Then
            strWork = "(有)"
        ElseIf (iPos5) Then
            strWork = "㈱"
        ElseIf (iPos6) Then
            strWork = "㈲"
        Else
            strWork = ""
        End If

        If Len(strWork) Then
            iPos = sjisEnc.InStrB(strSimei, strWork, 2, CompareMethod.Binary)
            If Not iPos = 0 Then
                iPos = iPos + sjisEnc.LenB(strWork) - 1
                If iPos >= mintMiddleLineLength And iPos <= LineLength Then
                    SimeiCheck1 = sjisEnc.LeftB(strSimei, iPos) & vbCrLf & sjisEnc.MidB(strSimei, iPos + 1)
                ElseIf iPos > LineLength Then
                    Select Case sjisEnc.CheckMultiByteChar(strSimei, LineLength)
                        Case ShiftJis.CharCode.ANK2BYTE
                            SimeiCheck1 = sjisEnc.LeftB(strSimei, LineLength - 1) & vbCrLf & sjisEnc.MidB(strSimei, LineLength)
                        Case Else
                            SimeiCheck1 = sjisEnc.LeftB(strSimei, LineLength) & vbCrLf & sjisEnc.MidB(strSimei, LineLength + 1)
                    End Select
                Else
                    SimeiCheck1 = strSimei
                End If
            Else
                SimeiCheck1 = strSimei
            End If
        Else
            ' With no marker, the name is cut at LineLength, moving back one byte when the cut
            ' would land on ANK2BYTE.
            If sjisEnc.LenB(strSimei) > LineLength Then
                Select Case sjisEnc.CheckMultiByteChar(strSimei, LineLength)
                    Case ShiftJis.CharCode.ANK2BYTE
                        SimeiCheck1 = sjisEnc.LeftB(strSimei, LineLength - 1) & vbCrLf & sjisEnc.MidB(strSimei, LineLength)
                    Case Else
                        SimeiCheck1 = sjisEnc.LeftB(strSimei, LineLength) & vbCrLf & sjisEnc.MidB(strSimei, LineLength + 1)
                End Select
            Else
                SimeiCheck1 = strSimei
            End If
        End If

    End Function

    ''' <summary>
    ''' Splits every line over LineLength once: at its first half-width space when there is one,
    ''' otherwise at LineLength bytes. Shorter lines are copied as is, and EditName repeats this
    ''' until no line is added.
    ''' </summary>
    Private Sub SimeiCheck2(ByRef strSimei() As String)
        Dim iCur As Integer
        Dim iPos As Integer
        Dim iCntr As Integer
        Dim strWork(), strWorkSimei As String

        strWork = Nothing
        iCntr = -1
        For iCur = 0 To UBound(strSimei)
            iCntr = iCntr + 1
            ReDim Preserve strWork(iCntr)
            strWorkSimei = strSimei(iCur)
            If sjisEnc.LenB(strWorkSimei) > LineLength Then
                iPos = sjisEnc.InStrB(strWorkSimei, Space(1), 1, CompareMethod.Text)
                If Not iPos = 0 Then
                    strWork(iCntr) = sjisEnc.LeftB(strWorkSimei, iPos - 1)
                    iCntr = iCntr + 1
                    ReDim Preserve strWork(iCntr)
                    Select Case sjisEnc.CheckMultiByteChar(strWorkSimei, iPos)
                        Case ShiftJis.CharCode.ANK2BYTE
                            ' The rest skips 2 bytes after the match when CheckMultiByteChar
                            ' reports ANK2BYTE there and 1 byte otherwise, so the matched space is
                            ' not carried onto the next line.
                            strWork(iCntr) = sjisEnc.MidB(strWorkSimei, iPos + 2)
                        Case Else
                            strWork(iCntr) = sjisEnc.MidB(strWorkSimei, iPos + 1)
                    End Select
                Else
                    Select Case sjisEnc.CheckMultiByteChar(strWorkSimei, LineLength)
                        Case ShiftJis.CharCode.ANK2BYTE
                            strWork(iCntr) = sjisEnc.LeftB(strWorkSimei, LineLength - 1)
                            iCntr = iCntr + 1
                            ReDim Preserve strWork(iCntr)
                            strWork(iCntr) = sjisEnc.MidB(strWorkSimei, LineLength)
                        Case Else
                            strWork(iCntr) = sjisEnc.LeftB(strWorkSimei, LineLength)
                            iCntr = iCntr + 1
                            ReDim Preserve strWork(iCntr)
                            strWork(iCntr) = sjisEnc.MidB(strWorkSimei, LineLength + 1)
                    End Select
                End If
            Else
                strWork(iCntr) = strWorkSimei
            End If
        Next
        strSimei = strWork
        strWork = Nothing
    End Sub

    ''' <summary>
    ''' Estimates how many bytes fit on one line of the control. It reads the control's Font by
    ''' reflection and measures the text without spaces and CRLFs. Dividing the width by the byte
    ''' count gives a per-byte width, and the control width is divided by it, minus 2. Example:
    ''' width 2.0 over 20 bytes gives 0.1 per byte, and a control width of 3.0 gives 30 - 2 = 28.
    ''' Empty text returns 0.
    ''' </summary>
    Public Function GetMaxByteInCtrl(ByRef pg As GrapeCity.ActiveReports.Document.Section.Page _
                                     , ByRef ctrl As GrapeCity.ActiveReports.SectionReportModel.ARControl _
                                     , ByVal Words As String) As Integer

        Dim fnt As System.Drawing.Font = Nothing
        '' ctrlからフォントの取得
        fnt = CType(ctrl.GetType().GetProperty("Font").GetValue(ctrl, Nothing), System.Drawing.Font)
        ''半角スペース、改行削除
        Words = Replace(Words, Space(1), "", 1, -1, CompareMethod.Text)
        Words = Replace(Words, vbCrLf, "", 1, -1, CompareMethod.Text)

        Dim sizeBase As New System.Drawing.SizeF
        Dim Per As Single = 0

        If String.IsNullOrEmpty(Words) = False Then
            ''フォントでのサイズを計測
            sizeBase = pg.MeasureText(Words, fnt)
            Dim shiftEnc As New Tortevex.Tsuhan.Common.ShiftJis

            ''１バイトあたりの幅を計算
            Per = sizeBase.Width / shiftEnc.LenB(Words)
            ''１行あたりの最大バイト数を計算
            Dim lineLenB As Integer = ctrl.Width / Per - 2
            ''最大バイト数を返却
            Return lineLenB

        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' True when every character, lowercased (and narrowed in Text mode), is a single byte from 97
    ''' to 122, that is a to z. Any other compare mode gives False. An empty string gives True
    ''' because the loop never runs.
    ''' </summary>
    Private Function IsAlphabet(ByVal Words As String, Optional ByVal CompareMode As CompareMethod = CompareMethod.Binary) As Boolean

        Dim iPos As Integer
        Dim strWork As String
        Dim IsTrue As Byte

        IsTrue = 1
        For iPos = 1 To Len(Words)
            strWork = LCase(Mid(Words, iPos, 1))
            Select Case CompareMode
                Case CompareMethod.Binary '正確に検出
                Case CompareMethod.Text
                    strWork = StrConv(strWork, VbStrConv.Narrow)
                Case Else
                    IsTrue = 0
                    Exit For
            End Select
            If sjisEnc.LenB(strWork) = 1 Then
                If Asc(strWork) < 97 Or Asc(strWork) > 122 Then '小文字a-z以外の場合
                    IsTrue = 0
                    Exit For
                End If
            Else
                IsTrue = 0
                Exit For
            End If
        Next iPos

        If IsTrue = 1 Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
