<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FlyMenu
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim LBLT02 As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FlyMenu))
        Me.Endbutton = New System.Windows.Forms.Button
        Me.StopButton = New System.Windows.Forms.Button
        Me.LBL0 = New System.Windows.Forms.Label
        Me.LBLOG = New System.Windows.Forms.Label
        Me.LBL1 = New System.Windows.Forms.Label
        Me.LBL2 = New System.Windows.Forms.Label
        Me.LBLBlock = New System.Windows.Forms.Label
        Me.LBLDelete = New System.Windows.Forms.Label
        Me.DELButton = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.LBLOG2 = New System.Windows.Forms.Label
        Me.LBL_LOG = New System.Windows.Forms.Label
        Me.LBL_IP = New System.Windows.Forms.Label
        Me.meidat = New System.Windows.Forms.DataGridView
        Me.ReadButton = New System.Windows.Forms.Button
        Me.AutoButton = New System.Windows.Forms.Button
        Me.LBLTimer = New System.Windows.Forms.Label
        Me.LBVer = New System.Windows.Forms.Label
        Me.LBLDELMSG = New System.Windows.Forms.Label
        Me.Thun = New System.Windows.Forms.TextBox
        Me.LBLi = New System.Windows.Forms.Label
        Me.KeyButton = New System.Windows.Forms.Button
        Me.LBKey = New System.Windows.Forms.Label
        Me.LBLMeidat = New System.Windows.Forms.Label
        Me.WaitChk = New System.Windows.Forms.CheckBox
        Me.ManuButton = New System.Windows.Forms.Button
        Me.LBLCount = New System.Windows.Forms.Label
        Me.LBLC1 = New System.Windows.Forms.Label
        Me.LGReadButton = New System.Windows.Forms.Button
        Me.FListBox = New System.Windows.Forms.ListBox
        Me.OKButton = New System.Windows.Forms.Button
        Me.LBL3 = New System.Windows.Forms.Label
        Me.INIButton = New System.Windows.Forms.Button
        Me.PFBOX = New System.Windows.Forms.GroupBox
        Me.LGCButton = New System.Windows.Forms.Button
        LBLT02 = New System.Windows.Forms.Label
        CType(Me.meidat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PFBOX.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBLT02
        '
        LBLT02.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        LBLT02.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LBLT02.Location = New System.Drawing.Point(904, 168)
        LBLT02.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        LBLT02.Name = "LBLT02"
        LBLT02.Size = New System.Drawing.Size(47, 27)
        LBLT02.TabIndex = 218
        LBLT02.Text = "時間"
        LBLT02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Endbutton
        '
        Me.Endbutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Endbutton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Endbutton.Location = New System.Drawing.Point(740, 419)
        Me.Endbutton.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Endbutton.Name = "Endbutton"
        Me.Endbutton.Size = New System.Drawing.Size(208, 47)
        Me.Endbutton.TabIndex = 39
        Me.Endbutton.Text = "終　　了"
        Me.Endbutton.UseVisualStyleBackColor = False
        '
        'StopButton
        '
        Me.StopButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.StopButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StopButton.Location = New System.Drawing.Point(740, 73)
        Me.StopButton.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.StopButton.Name = "StopButton"
        Me.StopButton.Size = New System.Drawing.Size(208, 47)
        Me.StopButton.TabIndex = 41
        Me.StopButton.Text = "中　　止"
        Me.StopButton.UseVisualStyleBackColor = False
        '
        'LBL0
        '
        Me.LBL0.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LBL0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL0.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LBL0.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL0.Location = New System.Drawing.Point(18, 11)
        Me.LBL0.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL0.Name = "LBL0"
        Me.LBL0.Size = New System.Drawing.Size(208, 27)
        Me.LBL0.TabIndex = 42
        Me.LBL0.Text = "① ログファイル取得"
        Me.LBL0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBLOG
        '
        Me.LBLOG.BackColor = System.Drawing.Color.White
        Me.LBLOG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBLOG.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LBLOG.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBLOG.Location = New System.Drawing.Point(18, 40)
        Me.LBLOG.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBLOG.Name = "LBLOG"
        Me.LBLOG.Size = New System.Drawing.Size(684, 28)
        Me.LBLOG.TabIndex = 43
        Me.LBLOG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBL1
        '
        Me.LBL1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LBL1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LBL1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL1.Location = New System.Drawing.Point(18, 105)
        Me.LBL1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL1.Name = "LBL1"
        Me.LBL1.Size = New System.Drawing.Size(208, 27)
        Me.LBL1.TabIndex = 46
        Me.LBL1.Text = "②ブロック対象情報"
        Me.LBL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBL2
        '
        Me.LBL2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LBL2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LBL2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL2.Location = New System.Drawing.Point(18, 196)
        Me.LBL2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL2.Name = "LBL2"
        Me.LBL2.Size = New System.Drawing.Size(208, 27)
        Me.LBL2.TabIndex = 47
        Me.LBL2.Text = "③更新情報作成"
        Me.LBL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBLBlock
        '
        Me.LBLBlock.BackColor = System.Drawing.Color.White
        Me.LBLBlock.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBLBlock.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LBLBlock.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBLBlock.Location = New System.Drawing.Point(18, 225)
        Me.LBLBlock.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBLBlock.Name = "LBLBlock"
        Me.LBLBlock.Size = New System.Drawing.Size(926, 20)
        Me.LBLBlock.TabIndex = 48
        '
        'LBLDelete
        '
        Me.LBLDelete.BackColor = System.Drawing.Color.White
        Me.LBLDelete.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBLDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LBLDelete.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBLDelete.Location = New System.Drawing.Point(18, 248)
        Me.LBLDelete.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBLDelete.Name = "LBLDelete"
        Me.LBLDelete.Size = New System.Drawing.Size(926, 20)
        Me.LBLDelete.TabIndex = 49
        Me.LBLDelete.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DELButton
        '
        Me.DELButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DELButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DELButton.Location = New System.Drawing.Point(244, 284)
        Me.DELButton.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.DELButton.Name = "DELButton"
        Me.DELButton.Size = New System.Drawing.Size(208, 47)
        Me.DELButton.TabIndex = 51
        Me.DELButton.Text = "ブロック削除読込"
        Me.DELButton.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 543)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(2, 0, 14, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(962, 22)
        Me.StatusStrip1.TabIndex = 52
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.ActiveLinkColor = System.Drawing.Color.Black
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripStatusLabel1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(300, 25)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.ActiveLinkColor = System.Drawing.Color.Black
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.BackColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel2.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(300, 25)
        Me.ToolStripStatusLabel2.Text = "ToolStripStatusLabel2"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.ActiveLinkColor = System.Drawing.Color.Black
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.BackColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel3.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(300, 25)
        Me.ToolStripStatusLabel3.Text = "ToolStripStatusLabel3"
        '
        'LBLOG2
        '
        Me.LBLOG2.BackColor = System.Drawing.Color.White
        Me.LBLOG2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBLOG2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LBLOG2.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBLOG2.Location = New System.Drawing.Point(18, 71)
        Me.LBLOG2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBLOG2.Name = "LBLOG2"
        Me.LBLOG2.Size = New System.Drawing.Size(684, 28)
        Me.LBLOG2.TabIndex = 54
        Me.LBLOG2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBL_LOG
        '
        Me.LBL_LOG.BackColor = System.Drawing.Color.White
        Me.LBL_LOG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_LOG.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LBL_LOG.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL_LOG.Location = New System.Drawing.Point(18, 135)
        Me.LBL_LOG.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_LOG.Name = "LBL_LOG"
        Me.LBL_LOG.Size = New System.Drawing.Size(684, 43)
        Me.LBL_LOG.TabIndex = 55
        Me.LBL_LOG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBL_IP
        '
        Me.LBL_IP.BackColor = System.Drawing.Color.White
        Me.LBL_IP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_IP.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LBL_IP.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL_IP.Location = New System.Drawing.Point(740, 135)
        Me.LBL_IP.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_IP.Name = "LBL_IP"
        Me.LBL_IP.Size = New System.Drawing.Size(208, 20)
        Me.LBL_IP.TabIndex = 56
        Me.LBL_IP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'meidat
        '
        Me.meidat.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.meidat.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.meidat.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.meidat.DefaultCellStyle = DataGridViewCellStyle2
        Me.meidat.Location = New System.Drawing.Point(244, 339)
        Me.meidat.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.meidat.Name = "meidat"
        Me.meidat.RowTemplate.Height = 21
        Me.meidat.Size = New System.Drawing.Size(478, 125)
        Me.meidat.TabIndex = 210
        '
        'ReadButton
        '
        Me.ReadButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ReadButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReadButton.Location = New System.Drawing.Point(18, 278)
        Me.ReadButton.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.ReadButton.Name = "ReadButton"
        Me.ReadButton.Size = New System.Drawing.Size(208, 47)
        Me.ReadButton.TabIndex = 211
        Me.ReadButton.Text = "情報セット実行"
        Me.ReadButton.UseVisualStyleBackColor = False
        '
        'AutoButton
        '
        Me.AutoButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AutoButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AutoButton.Location = New System.Drawing.Point(740, 284)
        Me.AutoButton.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.AutoButton.Name = "AutoButton"
        Me.AutoButton.Size = New System.Drawing.Size(208, 47)
        Me.AutoButton.TabIndex = 212
        Me.AutoButton.Text = "自動実行"
        Me.AutoButton.UseVisualStyleBackColor = False
        '
        'LBLTimer
        '
        Me.LBLTimer.BackColor = System.Drawing.Color.White
        Me.LBLTimer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBLTimer.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LBLTimer.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBLTimer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LBLTimer.Location = New System.Drawing.Point(740, 339)
        Me.LBLTimer.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBLTimer.Name = "LBLTimer"
        Me.LBLTimer.Size = New System.Drawing.Size(208, 27)
        Me.LBLTimer.TabIndex = 213
        Me.LBLTimer.Text = "④バッチ実行(BLOCK)"
        Me.LBLTimer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBVer
        '
        Me.LBVer.BackColor = System.Drawing.Color.White
        Me.LBVer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBVer.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBVer.ForeColor = System.Drawing.Color.Maroon
        Me.LBVer.Location = New System.Drawing.Point(814, 9)
        Me.LBVer.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBVer.Name = "LBVer"
        Me.LBVer.Size = New System.Drawing.Size(134, 21)
        Me.LBVer.TabIndex = 214
        Me.LBVer.Text = "Label1"
        Me.LBVer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBLDELMSG
        '
        Me.LBLDELMSG.BackColor = System.Drawing.Color.White
        Me.LBLDELMSG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBLDELMSG.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LBLDELMSG.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBLDELMSG.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LBLDELMSG.Location = New System.Drawing.Point(514, 298)
        Me.LBLDELMSG.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBLDELMSG.Name = "LBLDELMSG"
        Me.LBLDELMSG.Size = New System.Drawing.Size(208, 27)
        Me.LBLDELMSG.TabIndex = 215
        Me.LBLDELMSG.Text = "解放"
        Me.LBLDELMSG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Thun
        '
        Me.Thun.BackColor = System.Drawing.Color.White
        Me.Thun.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Thun.Font = New System.Drawing.Font("ＭＳ ゴシック", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Thun.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.Thun.Location = New System.Drawing.Point(831, 167)
        Me.Thun.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Thun.MaxLength = 5
        Me.Thun.Name = "Thun"
        Me.Thun.Size = New System.Drawing.Size(59, 29)
        Me.Thun.TabIndex = 216
        Me.Thun.Text = "123.4"
        '
        'LBLi
        '
        Me.LBLi.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBLi.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBLi.Location = New System.Drawing.Point(751, 12)
        Me.LBLi.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBLi.Name = "LBLi"
        Me.LBLi.Size = New System.Drawing.Size(42, 19)
        Me.LBLi.TabIndex = 219
        Me.LBLi.Text = "00000"
        Me.LBLi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'KeyButton
        '
        Me.KeyButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.KeyButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.KeyButton.Location = New System.Drawing.Point(18, 472)
        Me.KeyButton.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.KeyButton.Name = "KeyButton"
        Me.KeyButton.Size = New System.Drawing.Size(208, 47)
        Me.KeyButton.TabIndex = 221
        Me.KeyButton.Text = "ライセンスキー入力"
        Me.KeyButton.UseVisualStyleBackColor = False
        '
        'LBKey
        '
        Me.LBKey.BackColor = System.Drawing.Color.White
        Me.LBKey.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBKey.ForeColor = System.Drawing.Color.Blue
        Me.LBKey.Location = New System.Drawing.Point(242, 503)
        Me.LBKey.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBKey.Name = "LBKey"
        Me.LBKey.Size = New System.Drawing.Size(314, 23)
        Me.LBKey.TabIndex = 220
        Me.LBKey.Text = "Label1"
        Me.LBKey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBLMeidat
        '
        Me.LBLMeidat.BackColor = System.Drawing.SystemColors.Control
        Me.LBLMeidat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LBLMeidat.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBLMeidat.ForeColor = System.Drawing.Color.Fuchsia
        Me.LBLMeidat.Location = New System.Drawing.Point(242, 467)
        Me.LBLMeidat.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBLMeidat.Name = "LBLMeidat"
        Me.LBLMeidat.Size = New System.Drawing.Size(480, 23)
        Me.LBLMeidat.TabIndex = 222
        Me.LBLMeidat.Text = "Label1"
        Me.LBLMeidat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'WaitChk
        '
        Me.WaitChk.Appearance = System.Windows.Forms.Appearance.Button
        Me.WaitChk.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WaitChk.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.WaitChk.Location = New System.Drawing.Point(725, 168)
        Me.WaitChk.Name = "WaitChk"
        Me.WaitChk.Size = New System.Drawing.Size(101, 30)
        Me.WaitChk.TabIndex = 223
        Me.WaitChk.Text = "解除待時間"
        Me.WaitChk.UseVisualStyleBackColor = False
        '
        'ManuButton
        '
        Me.ManuButton.BackColor = System.Drawing.Color.LightCoral
        Me.ManuButton.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ManuButton.Location = New System.Drawing.Point(837, 36)
        Me.ManuButton.Name = "ManuButton"
        Me.ManuButton.Size = New System.Drawing.Size(113, 27)
        Me.ManuButton.TabIndex = 224
        Me.ManuButton.Text = "HELP"
        Me.ManuButton.UseVisualStyleBackColor = False
        '
        'LBLCount
        '
        Me.LBLCount.BackColor = System.Drawing.Color.White
        Me.LBLCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBLCount.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LBLCount.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBLCount.ForeColor = System.Drawing.Color.Black
        Me.LBLCount.Location = New System.Drawing.Point(740, 380)
        Me.LBLCount.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBLCount.Name = "LBLCount"
        Me.LBLCount.Size = New System.Drawing.Size(93, 27)
        Me.LBLCount.TabIndex = 225
        Me.LBLCount.Text = "1,234,567"
        Me.LBLCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBLC1
        '
        Me.LBLC1.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LBLC1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LBLC1.BackColor = System.Drawing.SystemColors.Control
        Me.LBLC1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LBLC1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBLC1.ForeColor = System.Drawing.Color.Black
        Me.LBLC1.Location = New System.Drawing.Point(838, 380)
        Me.LBLC1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBLC1.Name = "LBLC1"
        Me.LBLC1.Size = New System.Drawing.Size(31, 27)
        Me.LBLC1.TabIndex = 226
        Me.LBLC1.Text = "件"
        Me.LBLC1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LBLC1.UseMnemonic = False
        '
        'LGReadButton
        '
        Me.LGReadButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LGReadButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LGReadButton.Location = New System.Drawing.Point(574, 496)
        Me.LGReadButton.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.LGReadButton.Name = "LGReadButton"
        Me.LGReadButton.Size = New System.Drawing.Size(148, 33)
        Me.LGReadButton.TabIndex = 227
        Me.LGReadButton.Text = "LOG確認"
        Me.LGReadButton.UseVisualStyleBackColor = False
        '
        'FListBox
        '
        Me.FListBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FListBox.FormattingEnabled = True
        Me.FListBox.ItemHeight = 19
        Me.FListBox.Location = New System.Drawing.Point(6, 17)
        Me.FListBox.Name = "FListBox"
        Me.FListBox.Size = New System.Drawing.Size(220, 175)
        Me.FListBox.TabIndex = 228
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.OKButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OKButton.Location = New System.Drawing.Point(18, 362)
        Me.OKButton.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(208, 47)
        Me.OKButton.TabIndex = 40
        Me.OKButton.Text = "実　　行"
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'LBL3
        '
        Me.LBL3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LBL3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LBL3.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL3.Location = New System.Drawing.Point(18, 328)
        Me.LBL3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL3.Name = "LBL3"
        Me.LBL3.Size = New System.Drawing.Size(208, 27)
        Me.LBL3.TabIndex = 50
        Me.LBL3.Text = "④更新実行(BLOCK)"
        Me.LBL3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'INIButton
        '
        Me.INIButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.INIButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.INIButton.Location = New System.Drawing.Point(18, 419)
        Me.INIButton.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.INIButton.Name = "INIButton"
        Me.INIButton.Size = New System.Drawing.Size(208, 47)
        Me.INIButton.TabIndex = 53
        Me.INIButton.Text = "[INI]保守"
        Me.INIButton.UseVisualStyleBackColor = False
        '
        'PFBOX
        '
        Me.PFBOX.BackColor = System.Drawing.Color.Wheat
        Me.PFBOX.Controls.Add(Me.LGCButton)
        Me.PFBOX.Controls.Add(Me.FListBox)
        Me.PFBOX.Location = New System.Drawing.Point(457, 239)
        Me.PFBOX.Name = "PFBOX"
        Me.PFBOX.Size = New System.Drawing.Size(232, 236)
        Me.PFBOX.TabIndex = 229
        Me.PFBOX.TabStop = False
        Me.PFBOX.Text = "LOGリスト"
        '
        'LGCButton
        '
        Me.LGCButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LGCButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LGCButton.Location = New System.Drawing.Point(78, 198)
        Me.LGCButton.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.LGCButton.Name = "LGCButton"
        Me.LGCButton.Size = New System.Drawing.Size(148, 33)
        Me.LGCButton.TabIndex = 229
        Me.LGCButton.Text = "閉じる"
        Me.LGCButton.UseVisualStyleBackColor = False
        '
        'FlyMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.BackgroundImage = Global.FlySwatter.My.Resources.Resources._011
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(962, 565)
        Me.Controls.Add(Me.PFBOX)
        Me.Controls.Add(Me.LGReadButton)
        Me.Controls.Add(Me.LBLC1)
        Me.Controls.Add(Me.LBLCount)
        Me.Controls.Add(Me.ManuButton)
        Me.Controls.Add(Me.WaitChk)
        Me.Controls.Add(Me.LBLMeidat)
        Me.Controls.Add(Me.KeyButton)
        Me.Controls.Add(Me.LBKey)
        Me.Controls.Add(Me.LBLi)
        Me.Controls.Add(LBLT02)
        Me.Controls.Add(Me.Thun)
        Me.Controls.Add(Me.LBLDELMSG)
        Me.Controls.Add(Me.LBVer)
        Me.Controls.Add(Me.LBLTimer)
        Me.Controls.Add(Me.AutoButton)
        Me.Controls.Add(Me.ReadButton)
        Me.Controls.Add(Me.meidat)
        Me.Controls.Add(Me.LBL_IP)
        Me.Controls.Add(Me.LBL_LOG)
        Me.Controls.Add(Me.LBLOG2)
        Me.Controls.Add(Me.INIButton)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.DELButton)
        Me.Controls.Add(Me.LBL3)
        Me.Controls.Add(Me.LBLDelete)
        Me.Controls.Add(Me.LBLBlock)
        Me.Controls.Add(Me.LBL2)
        Me.Controls.Add(Me.LBL1)
        Me.Controls.Add(Me.LBLOG)
        Me.Controls.Add(Me.LBL0)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.Endbutton)
        Me.Controls.Add(Me.StopButton)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "FlyMenu"
        Me.Text = "[●はえタタキ●]"
        CType(Me.meidat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PFBOX.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Endbutton As System.Windows.Forms.Button
    Friend WithEvents StopButton As System.Windows.Forms.Button
    Friend WithEvents LBL0 As System.Windows.Forms.Label
    Friend WithEvents LBLOG As System.Windows.Forms.Label
    Friend WithEvents LBL1 As System.Windows.Forms.Label
    Friend WithEvents LBL2 As System.Windows.Forms.Label
    Friend WithEvents LBLBlock As System.Windows.Forms.Label
    Friend WithEvents LBLDelete As System.Windows.Forms.Label
    Friend WithEvents DELButton As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LBLOG2 As System.Windows.Forms.Label
    Friend WithEvents LBL_LOG As System.Windows.Forms.Label
    Friend WithEvents LBL_IP As System.Windows.Forms.Label
    Friend WithEvents meidat As System.Windows.Forms.DataGridView
    Friend WithEvents ReadButton As System.Windows.Forms.Button
    Friend WithEvents AutoButton As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LBLTimer As System.Windows.Forms.Label
    Friend WithEvents LBVer As System.Windows.Forms.Label
    Friend WithEvents LBLDELMSG As System.Windows.Forms.Label
    Friend WithEvents Thun As System.Windows.Forms.TextBox
    Friend WithEvents LBLi As System.Windows.Forms.Label
    Friend WithEvents KeyButton As System.Windows.Forms.Button
    Friend WithEvents LBKey As System.Windows.Forms.Label
    Friend WithEvents LBLMeidat As System.Windows.Forms.Label
    Friend WithEvents WaitChk As System.Windows.Forms.CheckBox
    Friend WithEvents ManuButton As System.Windows.Forms.Button
    Friend WithEvents LBLCount As System.Windows.Forms.Label
    Friend WithEvents LBLC1 As System.Windows.Forms.Label
    Friend WithEvents LGReadButton As System.Windows.Forms.Button
    Friend WithEvents FListBox As System.Windows.Forms.ListBox
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents LBL3 As System.Windows.Forms.Label
    Friend WithEvents INIButton As System.Windows.Forms.Button
    Friend WithEvents PFBOX As System.Windows.Forms.GroupBox
    Friend WithEvents LGCButton As System.Windows.Forms.Button

End Class
