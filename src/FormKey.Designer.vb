<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormKey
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
        Me.LBTitle = New System.Windows.Forms.Label()
        Me.TKey0 = New System.Windows.Forms.TextBox()
        Me.TKey1 = New System.Windows.Forms.TextBox()
        Me.TKey2 = New System.Windows.Forms.TextBox()
        Me.TKey3 = New System.Windows.Forms.TextBox()
        Me.TKey4 = New System.Windows.Forms.TextBox()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.EndButton = New System.Windows.Forms.Button()
        Me.TstButton = New System.Windows.Forms.Button()
        Me.LBL0 = New System.Windows.Forms.Label()
        Me.LBL1 = New System.Windows.Forms.Label()
        Me.TCont = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'LBTitle
        '
        Me.LBTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBTitle.CausesValidation = False
        Me.LBTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBTitle.Font = New System.Drawing.Font("HGP創英角ﾎﾟｯﾌﾟ体", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBTitle.Location = New System.Drawing.Point(0, 0)
        Me.LBTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.LBTitle.Name = "LBTitle"
        Me.LBTitle.Size = New System.Drawing.Size(543, 50)
        Me.LBTitle.TabIndex = 3
        Me.LBTitle.Text = "はえタタキ"
        Me.LBTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LBTitle.UseCompatibleTextRendering = True
        '
        'TKey0
        '
        Me.TKey0.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TKey0.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TKey0.Location = New System.Drawing.Point(88, 133)
        Me.TKey0.MaxLength = 4
        Me.TKey0.Name = "TKey0"
        Me.TKey0.Size = New System.Drawing.Size(47, 26)
        Me.TKey0.TabIndex = 4
        Me.TKey0.Text = "1234"
        '
        'TKey1
        '
        Me.TKey1.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TKey1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TKey1.Location = New System.Drawing.Point(146, 133)
        Me.TKey1.MaxLength = 4
        Me.TKey1.Name = "TKey1"
        Me.TKey1.Size = New System.Drawing.Size(47, 26)
        Me.TKey1.TabIndex = 5
        Me.TKey1.Text = "1234"
        '
        'TKey2
        '
        Me.TKey2.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TKey2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TKey2.Location = New System.Drawing.Point(203, 133)
        Me.TKey2.MaxLength = 4
        Me.TKey2.Name = "TKey2"
        Me.TKey2.Size = New System.Drawing.Size(47, 26)
        Me.TKey2.TabIndex = 6
        Me.TKey2.Text = "1234"
        '
        'TKey3
        '
        Me.TKey3.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TKey3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TKey3.Location = New System.Drawing.Point(260, 133)
        Me.TKey3.MaxLength = 4
        Me.TKey3.Name = "TKey3"
        Me.TKey3.Size = New System.Drawing.Size(47, 26)
        Me.TKey3.TabIndex = 7
        Me.TKey3.Text = "1234"
        '
        'TKey4
        '
        Me.TKey4.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TKey4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TKey4.Location = New System.Drawing.Point(319, 133)
        Me.TKey4.MaxLength = 4
        Me.TKey4.Name = "TKey4"
        Me.TKey4.Size = New System.Drawing.Size(47, 26)
        Me.TKey4.TabIndex = 8
        Me.TKey4.Text = "1234"
        '
        'OkButton
        '
        Me.OkButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.OkButton.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OkButton.Location = New System.Drawing.Point(392, 109)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(119, 50)
        Me.OkButton.TabIndex = 9
        Me.OkButton.Text = "確 認"
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'EndButton
        '
        Me.EndButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.EndButton.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.EndButton.Location = New System.Drawing.Point(392, 178)
        Me.EndButton.Name = "EndButton"
        Me.EndButton.Size = New System.Drawing.Size(119, 50)
        Me.EndButton.TabIndex = 10
        Me.EndButton.Text = "閉じる"
        Me.EndButton.UseVisualStyleBackColor = False
        '
        'TstButton
        '
        Me.TstButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TstButton.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TstButton.Location = New System.Drawing.Point(248, 178)
        Me.TstButton.Name = "TstButton"
        Me.TstButton.Size = New System.Drawing.Size(119, 50)
        Me.TstButton.TabIndex = 11
        Me.TstButton.Text = "試 用"
        Me.TstButton.UseVisualStyleBackColor = False
        '
        'LBL0
        '
        Me.LBL0.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL0.ForeColor = System.Drawing.Color.Blue
        Me.LBL0.Location = New System.Drawing.Point(8, 63)
        Me.LBL0.Name = "LBL0"
        Me.LBL0.Size = New System.Drawing.Size(430, 21)
        Me.LBL0.TabIndex = 12
        Me.LBL0.Text = "キー未入力の場合は、試用期間となります。"
        Me.LBL0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBL1
        '
        Me.LBL1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL1.ForeColor = System.Drawing.Color.Fuchsia
        Me.LBL1.Location = New System.Drawing.Point(8, 99)
        Me.LBL1.Name = "LBL1"
        Me.LBL1.Size = New System.Drawing.Size(285, 21)
        Me.LBL1.TabIndex = 13
        Me.LBL1.Text = "License Key"
        Me.LBL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TCont
        '
        Me.TCont.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TCont.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TCont.Location = New System.Drawing.Point(14, 135)
        Me.TCont.MaxLength = 4
        Me.TCont.Name = "TCont"
        Me.TCont.Size = New System.Drawing.Size(47, 26)
        Me.TCont.TabIndex = 14
        Me.TCont.Text = "1234"
        '
        'FormKey
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SeaShell
        Me.BackgroundImage = My.Resources.Resources._011
        Me.ClientSize = New System.Drawing.Size(543, 262)
        Me.Controls.Add(Me.TCont)
        Me.Controls.Add(Me.LBL1)
        Me.Controls.Add(Me.LBL0)
        Me.Controls.Add(Me.TstButton)
        Me.Controls.Add(Me.EndButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.TKey4)
        Me.Controls.Add(Me.TKey3)
        Me.Controls.Add(Me.TKey2)
        Me.Controls.Add(Me.TKey1)
        Me.Controls.Add(Me.TKey0)
        Me.Controls.Add(Me.LBTitle)
        Me.MinimizeBox = False
        Me.Name = "FormKey"
        Me.Text = "ライセンスキー"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBTitle As System.Windows.Forms.Label
    Friend WithEvents TKey0 As System.Windows.Forms.TextBox
    Friend WithEvents TKey1 As System.Windows.Forms.TextBox
    Friend WithEvents TKey2 As System.Windows.Forms.TextBox
    Friend WithEvents TKey3 As System.Windows.Forms.TextBox
    Friend WithEvents TKey4 As System.Windows.Forms.TextBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents EndButton As System.Windows.Forms.Button
    Friend WithEvents TstButton As System.Windows.Forms.Button
    Friend WithEvents LBL0 As System.Windows.Forms.Label
    Friend WithEvents LBL1 As System.Windows.Forms.Label
    Friend WithEvents TCont As System.Windows.Forms.TextBox
End Class
