Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

Module Ini0000


    Public GINI_S As INI_F
    Public Class IniFileHandler
        ' INIファイルのセクションからエントリーを取得するAPI関数
        Public Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" _
            Alias "GetPrivateProfileStringA" ( _
            ByVal lpAppName As String, _
            ByVal lpKeyName As String, _
            ByVal lpDefault As String, _
            ByVal lpReturnedString As StringBuilder, _
            ByVal nSize As Integer, _
            ByVal lpFileName As String _
        ) As Integer

        Public Declare Function GetPrivateProfileStringByByteArray Lib "KERNEL32.DLL" _
              Alias "GetPrivateProfileStringA" ( _
              ByVal lpAppName As String, _
              ByVal lpKeyName As String, _
              ByVal lpDefault As String, _
              ByVal lpReturnedString As Byte(), _
              ByVal nSize As Integer, _
              ByVal lpFileName As String _
          ) As Integer

        ' INIファイルのセクションから整数値を取得するAPI関数
        Public Declare Function GetPrivateProfileInt Lib "KERNEL32.DLL" _
            Alias "GetPrivateProfileIntA" ( _
            ByVal lpAppName As String, _
            ByVal lpKeyName As String, _
            ByVal nDefault As Integer, _
            ByVal lpFileName As String _
        ) As Integer

        ' INIファイルのセクションにエントリーを書き込むAPI関数
        Public Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" _
            Alias "WritePrivateProfileStringA" ( _
            ByVal lpAppName As String, _
            ByVal lpKeyName As String, _
            ByVal lpString As String, _
            ByVal lpFileName As String _
        ) As Integer

    End Class
    Public Structure INI_F
        Public VALMEDEX_BLOCK As String              'ブロック設定
        Public VALMEDEX_BLOCKA As String             'ブロック用netsh
        Public VALMEDEX_BLOCKB As String             'ブロック用netsh
        Public VALMEDEX_DELETE As String             '削除設定
        Public VALMEDEX_DELETEA As String            '削除用netsh
        Public VALMEDEX_DELETEB As String            '削除用netsh
        Public VALMEDEX_LOGFD As String              'LOGフォルダー
        Public VALMEDEX_IPNO As String               'IP 番号
        Public VALMEDEX_DAYTIME As String
        Public D_chk As Integer                   '処理チェック
    End Structure
    Public Sub INI_Clear(ByRef DA As INI_F)

        DA.VALMEDEX_BLOCK = ""                             'ブロック設定
        DA.VALMEDEX_BLOCKA = "netsh advfirewall firewall add rule name="
        DA.VALMEDEX_BLOCKB = " dir=in action=block remoteip="
        DA.VALMEDEX_DELETE = ""                            '削除設定
        DA.VALMEDEX_DELETEA = "netsh advfirewall firewall delete rule name="
        DA.VALMEDEX_DELETEB = " dir=in"
        DA.VALMEDEX_LOGFD = ""                             'LOGフォルダー
        DA.VALMEDEX_IPNO = ""                              'IP 番号
        DA.VALMEDEX_DAYTIME = ""
        DA.D_chk = 0                                   '処理チェック

    End Sub
    Public Function INI_Write(ByVal sAppName As String, ByVal sKeyName As String, _
   ByVal SRVName As String, ByVal IniFname As String) As Integer
        Dim HG As Integer = 0
        HG = IniFileHandler.WritePrivateProfileString(sAppName, sKeyName, SRVName, IniFname)
        Return (HG)
    End Function

    Public Function INI_Read(ByVal sAppName As String, ByVal sKeyName As String, _
     ByVal IniFname As String) As String

        Dim Serv As String = "defalt"


        '----------------------------------------
        '　引数文字列作成用のStringBuilderを生成
        '----------------------------------------
        Dim stringBuffer As New StringBuilder(1024)

        '----------------------------------------------
        '　GetPrivateProfileString関数で文字列を取得
        '----------------------------------------------
        IniFileHandler.GetPrivateProfileString( _
             sAppName, _
             sKeyName, _
             "", _
             stringBuffer, _
             stringBuffer.Capacity, _
             IniFname)

        '----------------------------------------
        '　取得した文字列をコンソールに出力する
        '----------------------------------------
        Console.WriteLine("アプリ1セクションに含まれるキーキー1の値: {0}", stringBuffer.ToString())
        Serv = stringBuffer.ToString()

        Return (Serv)

    End Function
    Public Function INI_LISTA(ByVal sAppName As String, ByVal sKeyName As String, _
     ByVal IniFname As String) As String
        Dim aky As String = ""

        '------------------------------------
        '　引数文字列作成用の配列を生成
        '------------------------------------
        Dim byteArray(1024) As Byte

        '----------------------------------------
        '　GetPrivateProfileString関数で文字列を取得
        '----------------------------------------
        Dim result As Integer = IniFileHandler.GetPrivateProfileStringByByteArray( _
             sAppName, _
             vbNullString, _
             aky, _
             byteArray, _
             byteArray.Length, _
             IniFname)

        ' バイト配列から結果の文字列を取得
        Dim allKeys As String = System.Text.Encoding.Default.GetString(byteArray, 0, result - 1)

        ' ヌル文字で文字列分割し、キー名を変数に格納
        Dim keys As String() = allKeys.Split(ControlChars.NullChar)
        Dim aryNm As String = ""

        ' キー名をコンソールに出力
        For Each aryNm In keys
            Console.WriteLine("アプリ1セクションに含まれるキー名: {0}", aryNm)
        Next
        Return (aryNm)

    End Function
    Public Function INI_LISTB(ByVal sAppName As String, ByVal sKeyName As String, _
         ByVal IniFname As String) As String

        Dim aky As String = ""

        '------------------------------------
        '　引数文字列作成用の配列を生成
        '------------------------------------
        Dim byteArray(1024) As Byte

        '----------------------------------------
        '　GetPrivateProfileString関数で文字列を取得
        '----------------------------------------
        Dim result As Integer = IniFileHandler.GetPrivateProfileStringByByteArray( _
             vbNullString, _
             vbNullString, _
             aky, _
             byteArray, _
             byteArray.Length, _
             IniFname)

        ' バイト配列から結果の文字列を取得
        Dim allKeys As String = System.Text.Encoding.Default.GetString(byteArray, 0, result - 1)

        ' ヌル文字で文字列分割し、セクション名を変数に格納
        Dim sections As String() = allKeys.Split(ControlChars.NullChar)
        Dim sec As String = ""

        ' セクション名をコンソールに出力
        For Each sec In sections
            Console.WriteLine("このファイルに含まれるセクション名: {0}", sec)
        Next

        Return (sec)
    End Function
    Public Function INI_DEL(ByVal sAppName As String, ByVal sKeyName As String, _
      ByVal IniFname As String) As String

        Dim Serv As String = ""

        Serv = IniFileHandler.WritePrivateProfileString(sAppName, sKeyName, vbNullString, IniFname)

        Return (Serv)

    End Function
    Public Function InI_Get(ByRef DA As INI_F) As Integer

        Dim result As Integer = 0
        Dim Fyn As String = ""
        Dim AppN As String = ""
        Dim KeyN As String = ""
        Dim ValS As String = ""
        Dim ADIR As String = ""
        Dim ADRV As String = ""
        Dim i As Integer = 0
        Dim syo As Integer = 0

        result = 0
        i = 0

        ADIR = UCase$(G_PATH & LOGDirectry)
        ADRV = ADIR & "\" & INI_FNAME
        Fyn = Dir$(ADRV, FileAttribute.Directory)


        If (Len(Trim(Fyn)) = 0) Then
            i = 99
            GoTo skipb
        End If

        AppN = "SYSTEM"
        For syo = 0 To 2
            Select Case syo
                Case 0
                    KeyN = "BLKSET"
                    ValS = Trim(Ini0000.INI_Read(AppN, KeyN, ADRV))
                    DA.VALMEDEX_BLOCK = Trim(ValS)
                Case 1
                    KeyN = "DELSET"
                    ValS = Trim(Ini0000.INI_Read(AppN, KeyN, ADRV))
                    DA.VALMEDEX_DELETE = Trim(ValS)
                Case 2
                    KeyN = "LOGFRD"
                    ValS = Trim(Ini0000.INI_Read(AppN, KeyN, ADRV))
                    DA.VALMEDEX_LOGFD = Trim(ValS)
            End Select
            If (i <> 0) Then Exit For
        Next
skipb:
        If (result <> 0) Then
            i = 999
        End If
        Return (i)
    End Function
    Public Function INI_PUT(ByVal DA As INI_F) As Integer

        Dim ADRV As String = ""
        Dim ADIR As String = ""
        Dim FileB As Integer = 0
        Dim AC As String = ""
        Dim AppN As String = ""
        Dim KeyN As String = ""
        Dim ValN As String = ""
        Dim Result As Integer = 0
        Dim Serv As Integer = 0

        Result = 0
        Try
            ADIR = UCase$(G_PATH & LOGDirectry)
            ADRV = ADIR & "\" & INI_FNAME

            FileB = FreeFile()
            FileOpen(FileB, ADRV, OpenMode.Output)

            '##################################################
            '   Ａ＝＝＝＝＝　タイトル設定部
            '##################################################

            ' ０) 線の設定
            AC = ";_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/"
            PrintLine(FileB, AC)
            AC = ";_/" & Space(38) & "_/"
            PrintLine(FileB, AC)
            ' １）タイトル
            AC = ";_/" & Space(10) & "はえタタキ" & Space(10) & "_/"
            PrintLine(FileB, AC)
            '３）' 線の設定
            AC = ";_/" & Space(38) & "_/"
            PrintLine(FileB, AC)
            AC = ";_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/"
            PrintLine(FileB, AC)
            '４）　タイトル
            AC = ";ブロックセット"
            PrintLine(FileB, AC)
            AC = ";削除セット"
            PrintLine(FileB, AC)

            FileClose(FileB)

            ' ####################################################
            '   ブロック指定ツート
            ' ####################################################
            AppN = "SYSTEM"
            '------------------------------------ブロック設定
            KeyN = "BLKSET"
            ValN = DA.VALMEDEX_BLOCK
            Serv = INI_Write(AppN, KeyN, ValN, ADRV)
            '--------------------------------------削除設定
            KeyN = "DELSET"
            ValN = Trim(DA.VALMEDEX_DELETE)
            Serv = INI_Write(AppN, KeyN, ValN, ADRV)

            '--------------------------------------LOG FOLDER
            KeyN = "LOGFRD"
            ValN = Trim(DA.VALMEDEX_LOGFD)
            Serv = INI_Write(AppN, KeyN, ValN, ADRV)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー")
            Result = 999
        End Try

        Return (Result)

    End Function

End Module
