Imports FlySwatter.Fly_Srv
Imports FlySwatter.FLYF00
Module LBASReg

    Public Function Reg_Writ(ByVal DA As FLYREG_F) As Integer

        Dim Result As Integer = 0
        Dim key As String = ""
        Dim kys As String = ""
        Dim rkey As Microsoft.Win32.RegistryKey

        Result = 0
        key = ""
        kys = ""

        'キー"HKEY_CURRENT_USER\Software\WinFLY\webhws"を開く
        rkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey( _
            "Software\WinFLY\webhws")

        key = DA.GKEN
        If Len(Trim(DA.KEYSEL)) > 0 Then
            key = Trim(DA.KEYSEL)
        End If
        rkey.SetValue(DA.GKEN, key)
        kys = DA.GKEY
        If Len(Trim(DA.KEYStr)) > 0 Then
            kys = Trim(DA.KEYStr)
        End If
        rkey.SetValue(DA.GKEY, kys)
        If Trim(kys) <> GFLYREG_S.KEYStr Then
            If Len(Trim(VALMEDEX_GENDODAY)) = 0 Then
                VALMEDEX_GENDODAY = Format(DA.KEYDAY, "yyyy/MM/dd")
                rkey.SetValue(DA.GHIDAY, VALMEDEX_GENDODAY)
            End If
        End If

        '開いたキーを閉じる
        rkey.Close()
        rkey = Nothing

        Return (Result)

    End Function
    Public Function Reg_Read(ByRef DA As FLYREG_F, ByVal Sno As Integer) As Integer

        Dim Result As Integer = 0
        Dim key As String = ""
        Dim kys As String = ""
        Dim rkey As Microsoft.Win32.RegistryKey

        Result = 0
        rkey = Nothing
        'キーを開く
        rkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(
            "Software\WinFLY\webhws", False)

        If rkey Is Nothing Then
            'キーが存在しない時
            Result = 1
            Return (Result)
        End If

        Call FLYREG_Clear(DA)
        '値を取得する。存在しない時は、Nothingが返される
        key = CType(rkey.GetValue(DA.GKEN), String)
        VALMEDEX_KEYNOSTR = key
        DA.KEYSEL = key

        If Sno = 0 Then
            '開いたキーを閉じる
            rkey.Close()
            rkey = Nothing
            Return (Result)
        End If

        kys = CType(rkey.GetValue(DA.GKEY), String)
        VALMEDEX_KEYSTR = kys
        DA.KEYStr = kys
        If Trim(DA.KEYStr) = Trim(GFLYREG_S.KEYStr) Then
            VALMEDEX_KEY = 999
            VALMEDEX_GENDODAY = ""
        Else
            DA.KEYDAY = CDate(CStr(rkey.GetValue(DA.GHIDAY)))
            VALMEDEX_KEY = 99
        End If

        '開いたキーを閉じる
        rkey.Close()
        rkey = Nothing

        Return (Result)
    End Function

End Module
