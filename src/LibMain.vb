' Shared helpers for a Windows Forms application: a stop-confirmation dialog, a byte-based guess
' of a text encoding, form positioning, quote and comma handling, fixed-width number formatting,
' width-aware substring cutting, a daily log writer and date/time offset helpers. The functions
' keep no state between calls except G_PATH, which is computed once from the executing assembly's
' directory and used by gsbLogOutput as the root of the log folder. GetCode runs its tests in a
' fixed order, so an earlier match decides the result before later heuristics run. The kanma
' formatter calls kanmanukiS to strip commas before formatting.
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Text

Module LibMain
    ' 継続チェック
    Public Function Stop_Chk() As Integer

        'メッセージを表示する
        'ボタンは[はい][いいえ]
        'デフォルトボタンは、[はい]

        Dim result As Integer = 0

        result = MessageBox.Show("処理を中止しますか？", "確認", _
                MessageBoxButtons.YesNo, _
                MessageBoxIcon.Question, _
                MessageBoxDefaultButton.Button1)

        '何が選択されたか調べる
        If result = DialogResult.Yes Then
            'Yesなら、1を返す
            Return 1
        End If

        Return 0
    End Function
    ''' <summary>
    ''' Filled once, when the module is first used, from GetAppPath; GetDirectoryName returns it
    ''' without a trailing separator.
    ''' </summary>
    Public G_PATH As String = GetAppPath()
    ''' <summary>
    ''' Guesses the encoding of raw bytes and reports a short label through EncodingName, which is
    ''' reset to "" first and stays "" whenever Nothing is returned. Tests run in order: control
    ''' bytes, pure ASCII, ISO-2022-JP escape sequences, then a score contest among EUC-JP,
    ''' Shift_JIS and UTF-8. An empty array reaches the ASCII test and is reported as ASCII.
    ''' </summary>
    Public Function GetCode(ByVal bytes() As Byte, ByRef EncodingName As String) As Encoding
        Dim i As Integer = bytes.Length
        Dim b1 As Byte
        Dim b2 As Byte
        Dim b3 As Byte
        Dim b4 As Byte
        Dim j As Integer

        EncodingName = ""
        '最初にUnicodeかどうか調べる
        Dim isUnicode As Boolean = False
        For j = 0 To bytes.Length - 1
            b1 = bytes(j)
            ' Any byte 0x00–0x06, 0x7F or 0xFF marks the data. Only a 0x00 followed by a byte up
            ' to 0x7F returns Unicode here; otherwise the loop keeps looking for such a pair.
            If (b1 <= &H6 OrElse b1 = &H7F OrElse b1 = &HFF) Then
                'Unicodeであるバイト型は存在しない
                isUnicode = True
                If b1 = &H0 AndAlso j < i - 1 AndAlso bytes(j + 1) <= &H7F Then
                    'UnicodeBigEndian
                    EncodingName = "Unicode"
                    Return System.Text.Encoding.Unicode
                End If
            End If
        Next
        ' Control bytes were seen but no 0x00 pair matched, so no guess is made and all later
        ' tests are skipped.
        If isUnicode Then
            Return Nothing
        End If
        '次にjis→asciiの順にチェック
        Dim isAscii As Boolean = True

        ' ASCII means no ESC (0x1B) and no byte at or above 0x80; ESC is excluded so JIS text
        ' falls through to the escape scan.
        For j = 0 To bytes.Length - 1
            b1 = bytes(j)
            If (b1 = &H1B OrElse &H80 <= b1) Then
                isAscii = False
                Exit For
            End If
        Next
        If isAscii Then
            EncodingName = "ASCII"
            Return System.Text.Encoding.ASCII
        End If
        ' Looks for ESC followed by a JIS designation; the first recognised sequence decides the
        ' result.
        For j = 0 To bytes.Length - 3
            b1 = bytes(j)
            b2 = bytes(j + 1)
            b3 = bytes(j + 2)

            If b1 = &H1B Then
                If b2 = &H24 AndAlso b3 = &H40 Then
                    'JIS_0208 1978
                    'JIS_0208 1983
                    EncodingName = "JIS_0208"
                    ' Code page 50220 is ISO-2022-JP. Every escape sequence below returns it, and
                    ' only EncodingName differs.
                    Return System.Text.Encoding.GetEncoding(50220)
                ElseIf b2 = &H24 AndAlso b3 = &H42 Then
                    'JIS_ASC
                    'JIS_0212
                    EncodingName = "JIS_0208"
                    Return System.Text.Encoding.GetEncoding(50220)
                ElseIf b2 = &H28 AndAlso (b3 = &H42 OrElse b3 = &H4A) Then
                    EncodingName = "JIS_ASC"
                    Return System.Text.Encoding.GetEncoding(50220)
                ElseIf b2 = &H28 AndAlso b3 = &H49 Then
                    EncodingName = "JIS_KANA"
                    Return System.Text.Encoding.GetEncoding(50220)
                End If
                ' The guard keeps bytes(j + 3) inside the array; the six-byte check below needs j
                ' < i - 5 for bytes(j + 5) in the same way.
                If j < i - 3 Then
                    b4 = bytes(j + 3)
                    If b2 = &H24 AndAlso b3 = &H28 AndAlso b4 = &H44 Then
                        'JIS_0212
                        EncodingName = "JIS_0212"
                        Return System.Text.Encoding.GetEncoding(50220)
                    End If
                    If j < i - 5 AndAlso b2 = &H26 AndAlso b3 = &H40 AndAlso b4 = &H1B AndAlso bytes(j + 4) = &H24 AndAlso bytes(j + 5) = &H42 Then
                        '復帰
                        EncodingName = "JIS_0208"
                        Return System.Text.Encoding.GetEncoding(50220)
                    End If
                End If
            End If
        Next
        ' Each counter adds the byte length of every sequence that fits that encoding's lead and
        ' trail ranges, and j jumps past a matched sequence so its bytes are not counted twice for
        ' the same encoding.
        Dim euc As Integer = 0
        Dim sjis As Integer = 0
        Dim utf8 As Integer = 0
        'EUCか
        For j = 0 To bytes.Length - 2

            b1 = bytes(j)
            b2 = bytes(j + 1)

            ' EUC pairs are two bytes in A1–FE, or 8E followed by a half-width kana byte A1–DF; 8F
            ' starts a three-byte sequence.
            If (&HA1 <= b1 AndAlso b1 <= &HFE AndAlso &HA1 <= b2 AndAlso b2 <= &HFE) OrElse (b1 = &H8E AndAlso &HA1 <= b2 AndAlso b2 <= &HDF) Then
                '2バイトコード
                euc = euc + 2
                j = j + 1
            ElseIf j < i - 2 Then
                b3 = bytes(j + 2)
                If b1 = &H8F AndAlso (&HA1 <= b2 AndAlso b2 <= &HFE) AndAlso (&HA1 <= b3 AndAlso b3 <= &HFE) Then
                    '3バイトコード
                    euc = euc + 3
                    j = j + 2
                End If
            End If
        Next j

        'ShiftJISか
        For j = 0 To bytes.Length - 2
            b1 = bytes(j)
            b2 = bytes(j + 1)

            If (&H81 <= b1 AndAlso b1 <= &H9F OrElse &HE0 <= b1 AndAlso b1 <= &HFC) AndAlso (&H40 <= b2 AndAlso b2 <= &H7E OrElse &H80 <= b2 AndAlso b2 <= &HFC) Then
                'OK
                sjis = sjis + 2
                j = j + 1
            End If
        Next
        'UTF8か
        For j = 0 To bytes.Length - 2
            b1 = bytes(j)
            b2 = bytes(j + 1)
            ' Worked example for E3 81 82: EUC scores 0, Shift_JIS scores 2 because E3 81 fits its
            ' lead and trail ranges, and UTF-8 scores 3 from the three-byte check, so UTF8 wins.
            If (&HC0 <= b1 AndAlso b1 <= &HDF) AndAlso (&H80 <= b2 AndAlso b2 <= &HBF) Then
                '2バイトコード
                utf8 = utf8 + 2
                j = j + 1
            ElseIf j < i - 2 Then
                b3 = bytes(j + 2)
                If (&HE0 <= b1 AndAlso b1 <= &HEF) AndAlso (&H80 <= b2 AndAlso b2 <= &HBF) AndAlso (&H80 <= b3 AndAlso b3 <= &HBF) Then
                    '3バイトコード
                    utf8 = utf8 + 3
                    j = j + 2
                End If
            End If
        Next
        Debug.WriteLine(String.Format("sjis = {0}, euc = {1}, utf8 = {2}", sjis, euc, utf8))
        '調べた結果がもっとも大きいものとする
        If euc > sjis AndAlso euc > utf8 Then
            EncodingName = "EUC"
            Return System.Text.Encoding.GetEncoding(51932)
        ElseIf sjis > euc AndAlso sjis > utf8 Then
            EncodingName = "SJIS"
            Return System.Text.Encoding.GetEncoding(932)
        ElseIf utf8 > euc AndAlso utf8 > sjis Then
            EncodingName = "UTF8"
            Return System.Text.Encoding.UTF8
        End If

        Return Nothing
    End Function

    Public Function GetAppPath() As String
        Return System.IO.Path.GetDirectoryName( _
            System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Function
    ''' <summary>
    ''' Places the form at (screen size − form size) / Sno on each axis; Sno = 2 centres it, e.g. a
    ''' 1920-wide screen and an 800-wide form give Left = 560. StartPosition is set to Manual first,
    ''' otherwise Windows Forms would replace Left and Top when the form is shown.
    ''' </summary>
    Public Sub Form_Set(ByVal DA As Form, ByVal Sno As Single)

        Dim w As Form = DA

        w.StartPosition = FormStartPosition.Manual
        w.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / Sno - w.Width / Sno
        w.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / Sno - w.Height / Sno
        w = Nothing
    End Sub
    ''' <summary>
    ''' Counts occurrences by removing every c and comparing lengths; for "abca" and 'a' the lengths
    ''' 4 and 2 give 2.
    ''' </summary>
    Public Function CountChar(ByVal s As String, ByVal c As Char) As Integer
        Return s.Length - s.Replace(CStr(c), "").Length
    End Function

    ''' <summary>
    ''' Returns 1 when the trimmed string holds an odd number of double quotes, i.e. an unclosed
    ''' quote, and 0 otherwise, including for an empty string.
    ''' </summary>
    Public Function DWQ_Chk(ByVal Str_String As String) As Integer
        Dim sItems As String = Str_String
        Dim iCount As Integer = 0
        Dim iReturn As Integer = 0


        iCount = LibMain.CountChar(Trim(sItems), """"c)

        If iCount Mod 2 <> 0 Then
            iReturn = 1
        End If

        Return iReturn

    End Function

    ''' <summary>
    ''' Returns the text between the first and second double quote, e.g. ab"cd"ef gives cd. With no
    ''' quote the input comes back unchanged, and with a single quote everything after it is
    ''' returned.
    ''' </summary>
    Public Function DWQ_NUKI(ByVal Str_String As String) As String
        Dim sItems As String = Str_String
        Dim iCount As Integer

        Dim sItemLists() As String

        sItemLists = Split(sItems, """"c)
        iCount = UBound(sItemLists)
        If iCount > 0 Then
            sItems = sItemLists(1)
        End If

        Return sItems

    End Function
    '半角変換
    Public Function HANKAKU_SET(ByVal zenkaku As String) As String
        Dim hankaku As String = ""
        hankaku = StrConv(zenkaku, VbStrConv.Narrow)
        '大文字に変換
        Return UCase(hankaku)
    End Function

    '多重起動チェック 起動済み判定
    Public Function PrevInstance() As Boolean
        '自分と同じ名前のプロセスを検索する
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            Return True 'すでに起動していると判断する
        Else
            Return False '起動していないと判断する
        End If
    End Function


    '　　　一ヶ所から切り取る関数（Mid関数）の半角文字列と全角文字列を考慮した関数
    Public Function Moji_Wari(ByVal Smoji As String, ByVal s As Integer, ByVal w As Integer, ByVal r As Integer) As String
        Dim Rmoji As String = ""
        'Smoji = 文字列 'Sno  = 開始文字位置
        'w    = 桁数   'r   = 切り取り後加算するバイト数 全角は2
        Dim i As Integer = 0
        Dim ww As Integer = 0
        Dim wkasc As Integer = 0
        Dim wkasl As Integer = 0
        Dim wkstr As String = ""


        ' The start position is s + r, so a start beyond the string's length returns an empty
        ' string at once.
        If s + r > Len(Smoji) Then
            Moji_Wari = ""
            r = 0
            Exit Function
        End If

        ' The offset r only applies after the first column; a start at position 1 ignores it.
        If s = 1 Then
            r = 0
        End If
        '1999/08/26  ----
        wkasc = 0
        wkasl = 0
        Rmoji = ""

        '1999/08/26  ----

        For i = s + r To s + (w - 1) + r
            wkstr = Mid(Smoji, i, 1)
            If Len(wkstr) = 0 Then
                Exit For
            Else
                If Asc(wkstr) > 0 And Asc(wkstr) < 256 Then
                    wkasc = 1      '半角
                Else
                    ' A character whose Asc code is 0 is dropped from the output but still counted
                    ' as 2 wide.
                    If Asc(wkstr) = 0 Then wkstr = ""
                    wkasc = 2      '全角
                End If
            End If
            wkasl = wkasl + wkasc
            If wkasl > w Then
                Exit For
            End If

            ww = ww + 1               '文字数
            Rmoji = Rmoji & wkstr
        Next

        r = r + ww - w
        Moji_Wari = Rmoji

    End Function

    '　数字都で表示（必要㎜が入る）
    Public Function skanma(ByVal DA As String, ByVal w As Integer, ByVal p As Integer) As String
        Dim str_h As String = ""
        Dim str_bf As String = ""
        Dim str_af As String = ""

        str_bf = "##############0"
        str_af = ".00000"
        ' p is tested as a Boolean, so any non-zero value adds the decimal part; Left$ keeps the
        ' dot plus p zeros.
        If (p) Then
            str_af = Left$(str_af, p + 1)
            str_bf = str_bf & str_af
        End If
        str_h = Format$(Val(DA), str_bf)
        str_h = Right$(Space$(w) + str_h, w)
        Return str_h
    End Function

    '　円マークを付けて表示（必要㎜が入る）
    Public Function Enkanma(ByVal DA As String, ByVal w As Integer, ByVal p As Integer) As String
        Dim str_h As String
        Dim Enmaka As Integer = 0
        Dim str_en As String
        Dim str_bf As String
        Dim str_af As String

        If Len(DA) > 15 Then
            Enkanma = ""
            Exit Function
        End If
        str_bf = "#,###,###,###,###,##0"
        str_af = ".00000"

        If p <> 0 Then
            str_af = Left$(str_af, p + 1)
            str_bf = str_bf & str_af
        End If

        str_h = Format$(Val(DA), str_bf)
        ' Enmaka is always 0, so Right$ keeps the whole formatted string.
        str_en = "\" & Right$(str_h, Len(str_h) - Enmaka)

        If Len(str_en) < w Then
            str_h = str_en
        End If


        str_h = Right$(Space$(w) + str_h, w)
        Enkanma = str_h
    End Function

    '　カンマを付けて表示（必要㎜が入る）
    Public Function kanma(ByVal DA As String, ByVal w As Integer, ByVal p As Integer) As String
        Dim str_h As String = ""
        Dim str_bf As String = ""
        Dim str_af As String = ""
        If Not IsNumeric(DA) Then
            DA = "0"
        Else
            DA = kanmanukiS(DA)  '2011/04/30
        End If

        str_bf = "###,###,###,##0"
        str_af = ".0000000000"

        If p <> 0 Then
            str_af = Left$(str_af, p + 1)
            str_bf = str_bf & str_af
        End If

        str_h = Format$(Val(DA), str_bf)
        str_h = Right$(Space$(w) + str_h, w)
        Return str_h
    End Function
    '　文字列からカンマを取り除き、数字を返します
    Public Function kanmanukiI(ByVal mstr) As Integer
        Dim mretStr As String
        Dim i As Integer
        mretStr = " "
        For i = 1 To Len(mstr)
            If Mid(mstr, i, 1) <> "," Then
                mretStr = mretStr & Mid(mstr, i, 1)
            End If
        Next
        If Not IsNumeric(mretStr) Then
            mretStr = "0"
        End If
        Return Val(mretStr)
    End Function

    '　文字列からカンマを取り除き、数字を返します
    Public Function kanmanukiL(ByVal mstr) As Long
        Dim mretStr As String
        Dim i As Integer
        mretStr = " "
        For i = 1 To Len(mstr)
            If Mid(mstr, i, 1) <> "," Then
                mretStr = mretStr & Mid(mstr, i, 1)
            End If
        Next
        If Not IsNumeric(mretStr) Then
            mretStr = "0"
        End If
        Return Val(mretStr)
    End Function

    '　文字列からカンマを取り除き、数字を返します
    Public Function kanmanukiSng(ByVal mstr) As Single
        Dim mretStr As String
        Dim i As Integer
        mretStr = " "
        For i = 1 To Len(mstr)
            If Mid(mstr, i, 1) <> "," Then
                mretStr = mretStr & Mid(mstr, i, 1)
            End If
        Next
        If Not IsNumeric(mretStr) Then
            mretStr = "0"
        End If
        Return Val(mretStr)
    End Function
    '　文字列からカンマを取り除き、数字を返します
    Public Function kanmanukiDec(ByVal mstr) As Decimal
        Dim mretStr As String
        Dim i As Integer
        mretStr = " "
        For i = 1 To Len(mstr)
            If Mid(mstr, i, 1) <> "," Then
                mretStr = mretStr & Mid(mstr, i, 1)
            End If
        Next
        If Not IsNumeric(mretStr) Then
            mretStr = "0"
        End If
        Return Val(mretStr)
    End Function
    '　文字列からカンマを取り除き、数字を返します
    Public Function kanmanukiS(ByVal mstr) As String
        Dim mretStr As String
        Dim i As Integer
        mretStr = ""
        For i = 1 To Len(mstr)
            If Mid(mstr, i, 1) <> "," Then
                mretStr = mretStr & Mid(mstr, i, 1)
            End If
        Next
        If Not IsNumeric(mretStr) Then
            mretStr = "0"
        End If
        Return (mretStr)
    End Function
    ''' <summary>
    ''' Writes one tab-separated line (timestamp, StrAct, StrIP, StrDay, Syori) in Shift_JIS to a
    ''' per-day file. The file is named trimmed Actstr plus yyyyMMdd with a .Log extension, under
    ''' G_PATH and the log directory constant. Sno 0 overwrites the file, 1 appends, and any other
    ''' value writes nothing. Returns 0, or -1 if the write throws, e.g. when the directory does not
    ''' exist.
    ''' </summary>
    Public Function gsbLogOutput(ByVal Actstr As String, ByVal StrAct As String, ByVal StrIP As String, ByVal StrDay As String, ByVal Syori As String, ByVal Sno As Integer) As Integer
        Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim FilePath As String = ""
        Dim todayFilename As String = ""
        Dim OutLine As String = ""
        Dim RET As Integer = 0

        todayFilename = Trim(Actstr) & Format(Now, "yyyyMMdd")
        ' 日付ファイル名
        ' 対象ファイル毎でファイル名が異なる。

        FilePath = UCase(G_PATH & TLOGDirectry) & "\" & todayFilename & ".Log"

        'G_PATHにファイル作成
        OutLine = Format(Now(), "yyyy/MM/dd HH:mm:ss") & vbTab & StrAct & vbTab & StrIP
        OutLine = OutLine & vbTab & StrDay & vbTab & Syori & vbNewLine

        Try
            Select Case Sno
                Case 0
                    System.IO.File.WriteAllText(FilePath, OutLine, SJIS) '新規書込
                Case 1
                    System.IO.File.AppendAllText(FilePath, OutLine, SJIS) '追加書込
            End Select

        Catch ex As Exception
            RET = -1
        End Try

        Return RET

    End Function
    '日付時刻
    Public Function DayTime_ParaSet(ByVal Pmm As Single) As String

        Dim LC_RET As String = ""

        Dim LC_IN As String = Pmm.ToString
        Dim Lf_hKbn As Integer = 0
        Dim Lf_hHM As Integer = 0

        Try
            Dim strinlist() As String = Split(LC_IN, ".")
            Dim maxname As Integer = -1
            maxname = UBound(strinlist)

            If maxname >= 0 Then
                Lf_hKbn = strinlist(0)
                If maxname > 0 Then Lf_hHM = CInt(strinlist(1)) * 6
            End If

            Dim LC_T As Date = Now
            Dim LC_YY As Integer = Val(Format(LC_T, "yyyy"))
            Dim LC_MM As Integer = Val(Format(LC_T, "MM"))
            Dim LC_DD As Integer = Val(Format(LC_T, "dd"))
            Dim LC_HH As Integer = Val(Format(LC_T, "HH"))
            Dim LC_MI As Integer = Val(Format(LC_T, "mm"))
            Dim LC_SS As Integer = Val(Format(LC_T, "ss"))

            Dim LC_NOW As New System.DateTime(LC_YY, LC_MM, LC_DD, LC_HH, LC_MI, LC_SS)

            ' TimeSpan(days, hours, minutes, seconds) puts Lf_hKbn into hours and Lf_hHM into
            ' minutes; minutes above 59 carry into hours.
            Dim LC_PASTSPAN As System.TimeSpan = New System.TimeSpan(0, Lf_hKbn, Lf_hHM, 0)
            Dim LC_PASTDT As Date = LC_NOW - LC_PASTSPAN

            LC_RET = Format(LC_PASTDT, "yyyyMMddHHmmss")


        Catch ex As System.Exception
            '例外が発生した時の処理
            LC_RET = ""
        End Try

        Return LC_RET
    End Function
    '日付設定現月
    Public Function Hizuke_ParaSet(ByVal symd As Date, ByVal PYY As Integer, ByVal PMM As Integer, ByVal Pdd As Integer, ByVal Sno As Integer) As DateTime
        Dim wkymd As Date

        wkymd = symd
        Dim Lnen As Integer
        Dim Lget As Integer
        Dim Lhiz As Integer


        If Not IsDate(wkymd) Then
            wkymd = "'00:00:00'"
            Return wkymd
        End If


        Lnen = Val(Format(wkymd, "yyyy")) + PYY
        Lget = Val(Format(wkymd, "MM")) + PMM
        If Sno = 0 Then
            Lhiz = Val(Format(wkymd, "dd")) + Pdd
        Else
            Lhiz = Pdd
        End If
        ' Passing through a yyyy/MM/dd string drops the time of day before the implicit conversion
        ' back to Date.
        wkymd = Format(DateSerial(Lnen, Lget, Lhiz), "yyyy/MM/dd")
        Return wkymd

    End Function
    '日付設定前月
    Public Function Hizuke_PastM() As String
        Dim LC_T As Date = Now

        ' Every part comes from the single captured LC_T, so a month or day boundary passing
        ' between calls cannot mix values.
        Dim LC_MM As Integer = LC_T.AddMonths(-1).Month

        Dim LC_YY As Integer = Val(Format(LC_T.AddMonths(-1), "yyyy"))
        Dim LC_DD As Integer = Val(Format(LC_T.AddMonths(-1), "dd"))
        Dim LC_HH As Integer = Val(Format(LC_T, "HH"))
        Dim LC_MI As Integer = Val(Format(LC_T, "mm"))
        Dim LC_SS As Integer = Val(Format(LC_T, "ss"))

        Dim LC_PASTDT As New System.DateTime(LC_YY, LC_MM, LC_DD, LC_HH, LC_MI, LC_SS)

        Dim LC_RET As String

        LC_RET = Format(LC_PASTDT, "yyyyMMddHHmmss")
        Return (LC_RET)
    End Function
End Module
