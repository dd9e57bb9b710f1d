<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FlyPC
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TLOGFRD = New System.Windows.Forms.TextBox()
        Me.LBPsw = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.ENDButton = New System.Windows.Forms.Button()
        Me.hpbutton = New System.Windows.Forms.Label()
        Me.lbpw1 = New System.Windows.Forms.Label()
        Me.FolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.BtnFrd = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TLOGFRD
        '
        Me.TLOGFRD.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TLOGFRD.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TLOGFRD.Location = New System.Drawing.Point(130, 76)
        Me.TLOGFRD.MaxLength = 100
        Me.TLOGFRD.Name = "TLOGFRD"
        Me.TLOGFRD.Size = New System.Drawing.Size(821, 23)
        Me.TLOGFRD.TabIndex = 4
        Me.TLOGFRD.Text = "1234567890123456789012345678901234567890123456789012345678901234567890123456789012" & _
            "345678901234567890"
        '
        'LBPsw
        '
        Me.LBPsw.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBPsw.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBPsw.Location = New System.Drawing.Point(11, 79)
        Me.LBPsw.Name = "LBPsw"
        Me.LBPsw.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBPsw.Size = New System.Drawing.Size(100, 20)
        Me.LBPsw.TabIndex = 13
        Me.LBPsw.Text = "ログフォルダ"
        Me.LBPsw.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.Color.Teal
        Me.OKButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OKButton.ForeColor = System.Drawing.Color.White
        Me.OKButton.Location = New System.Drawing.Point(675, 121)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(126, 72)
        Me.OKButton.TabIndex = 22
        Me.OKButton.Text = "更新"
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'ENDButton
        '
        Me.ENDButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ENDButton.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ENDButton.Location = New System.Drawing.Point(825, 121)
        Me.ENDButton.Name = "ENDButton"
        Me.ENDButton.Size = New System.Drawing.Size(126, 72)
        Me.ENDButton.TabIndex = 23
        Me.ENDButton.Text = "終了"
        Me.ENDButton.UseVisualStyleBackColor = False
        '
        'hpbutton
        '
        Me.hpbutton.BackColor = System.Drawing.Color.Aqua
        Me.hpbutton.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.hpbutton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.hpbutton.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.hpbutton.ForeColor = System.Drawing.Color.Blue
        Me.hpbutton.Location = New System.Drawing.Point(825, 9)
        Me.hpbutton.Name = "hpbutton"
        Me.hpbutton.Size = New System.Drawing.Size(126, 22)
        Me.hpbutton.TabIndex = 24
        Me.hpbutton.Text = "FLYPC"
        Me.hpbutton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbpw1
        '
        Me.lbpw1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbpw1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbpw1.Location = New System.Drawing.Point(30, 38)
        Me.lbpw1.Name = "lbpw1"
        Me.lbpw1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbpw1.Size = New System.Drawing.Size(861, 20)
        Me.lbpw1.TabIndex = 25
        Me.lbpw1.Text = "SQL Server ログファイル (例) C:\Program Files\Microsoft SQL Server\MSSQL10_50.MSSQLS" & _
            "ERVER\MSSQL\Log"
        Me.lbpw1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnFrd
        '
        Me.BtnFrd.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnFrd.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnFrd.Location = New System.Drawing.Point(130, 121)
        Me.BtnFrd.Name = "BtnFrd"
        Me.BtnFrd.Size = New System.Drawing.Size(160, 32)
        Me.BtnFrd.TabIndex = 51
        Me.BtnFrd.Text = "フォルダ選択"
        Me.BtnFrd.UseVisualStyleBackColor = False
        '
        'FlyPC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(990, 228)
        Me.Controls.Add(Me.BtnFrd)
        Me.Controls.Add(Me.lbpw1)
        Me.Controls.Add(Me.hpbutton)
        Me.Controls.Add(Me.ENDButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.LBPsw)
        Me.Controls.Add(Me.TLOGFRD)
        Me.Name = "FlyPC"
        Me.Text = "INIファイル保守"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TLOGFRD As System.Windows.Forms.TextBox
    Friend WithEvents LBPsw As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents ENDButton As System.Windows.Forms.Button
    Friend WithEvents hpbutton As System.Windows.Forms.Label
    Friend WithEvents lbpw1 As System.Windows.Forms.Label
    Friend WithEvents FolderDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents BtnFrd As System.Windows.Forms.Button
End Class
