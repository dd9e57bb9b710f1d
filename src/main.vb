''' <summary>
''' Startup entry: exits with an error when another same-named process runs, otherwise shows FlyMenu
''' modally, then disposes it.
''' </summary>
Module main
    Sub Main()

        If PrevInstance() Then
            'yesの時終了
            MessageBox.Show("既に[ハエたたきシステム]は起動されてます。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        Else
            Dim FM As New FlyMenu
            FM.ShowDialog()
            FM.Dispose()

        End If

    End Sub
End Module
