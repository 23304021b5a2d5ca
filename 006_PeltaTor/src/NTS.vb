' Drives an external receive program in ProgDir. Recv checks that the executable exists, saves the
' two-digit cycle number stored in the jusnfl file, writes Cycle and a fixed zkeyin.dat, runs the
' program and waits for it, reads STATUS.TXT into Status, and then restores the saved cycle.
' ConvErrNoMsg turns an error number into a title and a message taken from Tcp_guid.dat.
' NtsFileRename moves the result file aside under a dated name. Every path is built as ProgDir
' plus a backslash plus a file name, so ProgDir is kept without a trailing backslash.
Imports Tortevex.Tsuhan.Common

Public Class NTS
    ''' <summary>
    ''' Name of the result file that NtsFileRename looks for in ProgDir and moves under a dated
    ''' name.
    ''' </summary>
    Public Const APP_RESULT_FILE As String = "NTS-RECV.QPR" '検収処理結果
    Public Const APP_RESULT_FILE_WILDCARD As String = "NTS-RECV*.QPR" '検収処理結果（ワイルドカード）
    Public Const APP_RESULT_FILE_TITLE As String = "NTS-RECV" '検収処理結果（名前）
    Public Const APP_RESULT_FILE_EXTENT As String = ".QPR" '検収処理結果（拡張子）

    Private Const CYCLE_FILE As String = "jusnfl"
    ''' <summary>
    ''' Byte position of the two ASCII digits of the cycle number inside CYCLE_FILE; GetCycle reads,
    ''' and SetCycle writes, this byte and the next.
    ''' </summary>
    Private Const CYCLE_OFFSET As Integer = 2216

    Private Const APP_RECV_NAME As String = "z_tcp.exe"
    Private Const APP_STATUS_FILE As String = "STATUS"
    Private Const APP_STATUS_TEXT_FILE As String = "STATUS.TXT"
    Private Const ZKEYIN_FILENAME As String = "zkeyin.dat"
    Private Const ERR_MSG_FILE As String = "Tcp_guid.dat"
    Private Const NTS_DIR As String = "C:\SyuNouSys\100bank"

    ''' <summary>
    ''' Its Encoding is used to read STATUS.TXT and Tcp_guid.dat and to write zkeyin.dat.
    ''' </summary>
    Private sjis As ShiftJis = New ShiftJis()

    '------------------------------
    'プロパティ
    '------------------------------
    Private _progDir As String = GetNtsDir()
    ''' <summary>
    ''' The setter drops one trailing backslash, e.g. C:\Work\ becomes C:\Work, so the concatenated
    ''' paths never double it and Recv's comparison with the current directory can match. The
    ''' initial value from GetNtsDir bypasses this setter.
    ''' </summary>
    Public Property ProgDir() As String
        Get
            Return _progDir
        End Get
        Set(ByVal value As String)
            If value.EndsWith("\") Then
                value = value.Substring(0, value.Length - 1)
            End If
            _progDir = value
        End Set
    End Property
    Private _Cycle As Integer = 1
    ''' <summary>
    ''' Cycle number written into CYCLE_FILE while Recv runs; SetCycle writes the first two
    ''' characters of its zero-padded text, so 7 becomes 07.
    ''' </summary>
    Public Property Cycle() As Integer
        Get
            Return _Cycle
        End Get
        Set(ByVal value As Integer)
            _Cycle = value
        End Set
    End Property
    Private _Status As String = String.Empty
    ''' <summary>
    ''' Holds the whole text of STATUS.TXT after Recv, or empty when the program left no such file.
    ''' </summary>
    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            _Status = value
        End Set
    End Property

    '------------------------------
    '開始
    '------------------------------
    Public Function Recv() As Boolean

        Dim p As Process = Nothing

        Dim backup As Integer = 0
        Try
            ' Assigning through the setter trims a trailing backslash left by the field
            ' initializer.
            ProgDir = ProgDir
            If Not IO.File.Exists(ProgDir & "\" & APP_RECV_NAME) Then
                Throw New ApplicationException(APP_RECV_NAME & "が見つかりません。")
            End If
            ' The cycle currently in the file is kept so that Finally can put it back after the
            ' run; a missing file gives 1, and a stored 00 is also turned into 1 below.
            backup = GetCycle()

            If backup = 0 Then
                backup = 1
            End If
            ' Old status files are removed so that only files produced by this run are read
            ' afterwards.
            If IO.File.Exists(ProgDir & "\" & APP_STATUS_FILE) Then
                IO.File.Delete(ProgDir & "\" & APP_STATUS_FILE)
            End If
            If IO.File.Exists(ProgDir & "\" & APP_STATUS_TEXT_FILE) Then
                IO.File.Delete(ProgDir & "\" & APP_STATUS_TEXT_FILE)
            End If

            SetCycle(Cycle)
            SetZKeyin()

            ' The external program gets the same directory as its working directory. The check
            ' fails when the names differ, e.g. when ProgDir is relative or still ends with a
            ' backslash.
            IO.Directory.SetCurrentDirectory(ProgDir)
            If String.Compare(ProgDir, IO.Directory.GetCurrentDirectory, True) <> 0 Then
                Throw New ApplicationException("カレントディレクトリを変更できませんでした。")
            End If

            Dim psi As New ProcessStartInfo()
            psi.FileName = ProgDir & "\" & APP_RECV_NAME
            psi.WindowStyle = ProcessWindowStyle.Normal
            psi.WorkingDirectory = ProgDir

            p = Process.Start(psi)

            ' Blocks until the external program exits; the status file is only inspected after
            ' that.
            p.WaitForExit()

            If IO.File.Exists(ProgDir & "\" & APP_STATUS_TEXT_FILE) Then '受信処理が終わってるので。
                Dim ts As IO.FileInfo = Nothing
                ' The loop has no limit on the number of polls and ends only once the length is
                ' nonzero.
                While True
                    ts = New IO.FileInfo(ProgDir & "\" & APP_STATUS_TEXT_FILE)
                    If ts.Length <> 0 Then
                        Exit While '1バイト以上の場合にファイル解放済みと判断する
                    End If
                    System.Threading.Thread.Sleep(2000) 'ずっと持っているようなのでWaitをかける
                End While

                Using sr As New IO.StreamReader(ProgDir & "\" & APP_STATUS_TEXT_FILE, sjis.Encoding)
                    If Not sr.EndOfStream Then
                        Status = sr.ReadToEnd
                    End If
                    sr.Close()
                End Using

                ' A status text that EmptyToZeroI maps to anything but 0 means failure, e.g. 0
                ' gives True and 12 gives False.
                If StringLib.EmptyToZeroI(Status) <> 0 Then
                    Return False
                End If
            Else
                Status = String.Empty
                Return False
            End If
        Catch
            ' Exceptions are rethrown unchanged; Finally still restores the cycle and releases the
            ' process.
            Throw
        Finally
            ' backup stays 0 only when a failure happened before GetCycle returned, in which case
            ' the file was never changed.
            If backup <> 0 Then
                SetCycle(backup)
            End If

            If p IsNot Nothing Then
                p.Close()
                p.Dispose()
                p = Nothing
            End If
        End Try
        Return True
    End Function

    '------------------------------
    '保存
    '------------------------------
    Private Sub SetCycle(ByVal intCycle As Integer)

        Dim ls(1) As String
        ls(0) = String.Empty
        ls(1) = String.Empty

        Dim cs As String = intCycle.ToString.PadLeft(2, "0"c)
        If Not IO.File.Exists(ProgDir & "\" & CYCLE_FILE) Then Exit Sub

        ls(0) = cs.Substring(0, 1)
        ls(1) = cs.Substring(1, 1)

        Dim buf() As Byte
        Using fs As IO.FileStream = New IO.FileStream(ProgDir & "\" & CYCLE_FILE, IO.FileMode.Open, IO.FileAccess.Read)
            ReDim buf(fs.Length - 1)
            fs.Read(buf, 0, buf.Length)
            fs.Close()
        End Using

        buf(CYCLE_OFFSET) = StringLib.EmptyToZeroI(ls(0)) + &H30
        buf(CYCLE_OFFSET + 1) = StringLib.EmptyToZeroI(ls(1)) + &H30

        Using fs As IO.FileStream = New IO.FileStream(ProgDir & "\" & CYCLE_FILE, IO.FileMode.Open, IO.FileAccess.Write)
            fs.Write(buf, 0, buf.Length)
            fs.Flush()
            fs.Close()
        End Using
    End Sub

    '--------------------------
    '前回分読み込み
    '--------------------------
    Private Function GetCycle() As Integer
        ' Without the file the cycle counts as 1, the same default Recv falls back to.
        If Not IO.File.Exists(ProgDir & "\" & CYCLE_FILE) Then Return 1

        Dim buf() As Byte
        Using fs As IO.FileStream = New IO.FileStream(ProgDir & "\" & CYCLE_FILE, IO.FileMode.Open, IO.FileAccess.Read)
            ReDim buf(fs.Length - 1)
            fs.Read(buf, 0, buf.Length)
            fs.Close()
        End Using

        ' Turns the two ASCII digits back into a number, e.g. bytes 0x31 and 0x32 give 1*10+2 =
        ' 12.
        GetCycle = (buf(CYCLE_OFFSET) - &H30) * 10 + (buf(CYCLE_OFFSET + 1) - &H30)

    End Function
    '---------------------------
    '実行時パラメータセット
    '---------------------------
    Private Sub SetZKeyin()
        ' zkeyin.dat is replaced on every run with the same eleven fixed lines in Shift-JIS,
        ' written just before the external program starts.
        If IO.File.Exists(ProgDir & "\" & ZKEYIN_FILENAME) Then
            IO.File.Delete(ProgDir & "\" & ZKEYIN_FILENAME)
        End If

        Using sr As New IO.StreamWriter(ProgDir & "\" & ZKEYIN_FILENAME, False, sjis.Encoding)
            sr.WriteLine(",234457")
            sr.WriteLine("1")
            sr.WriteLine("001")
            sr.WriteLine("01")
            sr.WriteLine("D")
            sr.WriteLine("N")
            sr.WriteLine("0")
            sr.WriteLine("0")
            sr.WriteLine("0")
            sr.WriteLine("1")
            sr.WriteLine("1")
            sr.Flush()
            sr.Close()
        End Using
    End Sub

    Public Sub ConvErrNoMsg(ByVal errNo As Integer, ByRef errTitle As String, ByRef errMsg As String)
        Dim code As String = String.Empty
        Using sr As New IO.StreamReader(ProgDir & "\" & ERR_MSG_FILE, sjis.Encoding)
            While Not sr.EndOfStream
                code = sr.ReadLine
                If StringLib.EmptyToZeroI(code.Substring(0, 4)) = errNo Then
                    errMsg = code.Substring(5)
                    errTitle = sr.ReadLine
                    Exit While
                End If
            End While
            sr.Close()
        End Using

        Select Case errNo
            Case 0
                errTitle = String.Empty
                errMsg = String.Empty
        End Select
    End Sub

    ''' <summary>
    ''' Returns the new full path, or empty when ProgDir is empty, the result file is absent or the
    ''' move fails.
    ''' </summary>
    Public Function NtsFileRename() As String
        Dim ntsFilePath As String = String.Empty

        If String.IsNullOrEmpty(ProgDir) Then
            Return String.Empty
        End If

        Try
            Dim srcPath As String = ProgDir & "\" & NTS.APP_RESULT_FILE
            If Not System.IO.File.Exists(srcPath) Then
                Return String.Empty
            End If

            Dim destPath As String = String.Empty

            Dim srcFileName As String = System.IO.Path.GetFileNameWithoutExtension(srcPath)
            Dim today As String = DateTime.Now.ToString("yyyyMMdd")
            Dim extent As String = System.IO.Path.GetExtension(srcPath)
            destPath = ProgDir & "\" & srcFileName & today & extent

            ' The counter is raised before use, so names run NTS-RECVyyyyMMdd.QPR, then
            ' NTS-RECVyyyyMMdd_2.QPR, _3 and so on until one is free.
            Dim i As Integer = 1
            While System.IO.File.Exists(destPath)
                i += 1
                destPath = ProgDir & "\" & srcFileName & today & "_" & i.ToString() & extent
            End While


            System.IO.File.Move(ProgDir & "\" & NTS.APP_RESULT_FILE, destPath)
            ntsFilePath = destPath

        Catch ex As Exception
            ' Failures are shown in a warning box instead of being thrown, and the function then
            ' returns an empty path.
            MessageBoxEx.Show(ex.Message, "ﾌｧｲﾙ名変換ｴﾗｰ", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Warning)
        End Try
        Return ntsFilePath
    End Function

    ''' <summary>
    ''' Shared so that the _progDir initializer can call it; it passes NTS_DIR and the setting name
    ''' NtsDir to CommonClass.GetSettingValue.
    ''' </summary>
    Public Shared Function GetNtsDir() As String
        Return CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, NTS_DIR, "NtsDir")
    End Function

End Class
