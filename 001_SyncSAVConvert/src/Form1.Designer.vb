<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.LbTitle8 = New System.Windows.Forms.Label()
        Me.TxUserNm = New System.Windows.Forms.TextBox()
        Me.LbTitle2 = New System.Windows.Forms.Label()
        Me.BtnPg = New System.Windows.Forms.Button()
        Me.TxPg = New System.Windows.Forms.TextBox()
        Me.PanelRb = New System.Windows.Forms.Panel()
        Me.RbSub = New System.Windows.Forms.RadioButton()
        Me.RbMain = New System.Windows.Forms.RadioButton()
        Me.LbTitle7 = New System.Windows.Forms.Label()
        Me.LbTitle1 = New System.Windows.Forms.Label()
        Me.LbTitle3 = New System.Windows.Forms.Label()
        Me.TxConfig = New System.Windows.Forms.TextBox()
        Me.LbTitle4 = New System.Windows.Forms.Label()
        Me.TxGame = New System.Windows.Forms.TextBox()
        Me.LbTitle5 = New System.Windows.Forms.Label()
        Me.TxSync = New System.Windows.Forms.TextBox()
        Me.LbTitle6 = New System.Windows.Forms.Label()
        Me.TxLicence = New System.Windows.Forms.TextBox()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnPcNm = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelRb.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LbTitle8
        '
        Me.LbTitle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbTitle8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbTitle8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbTitle8.Location = New System.Drawing.Point(10, 278)
        Me.LbTitle8.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LbTitle8.Name = "LbTitle8"
        Me.LbTitle8.Size = New System.Drawing.Size(100, 22)
        Me.LbTitle8.TabIndex = 0
        Me.LbTitle8.Text = "同期PC名"
        Me.LbTitle8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxUserNm
        '
        Me.TxUserNm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxUserNm.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxUserNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.TxUserNm.Location = New System.Drawing.Point(114, 278)
        Me.TxUserNm.MaxLength = 15
        Me.TxUserNm.Name = "TxUserNm"
        Me.TxUserNm.Size = New System.Drawing.Size(345, 22)
        Me.TxUserNm.TabIndex = 7
        Me.TxUserNm.Text = "Ｎ－－－１０－－－ＮＮ－５－Ｎ"
        '
        'LbTitle2
        '
        Me.LbTitle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbTitle2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbTitle2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbTitle2.Location = New System.Drawing.Point(10, 76)
        Me.LbTitle2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LbTitle2.Name = "LbTitle2"
        Me.LbTitle2.Size = New System.Drawing.Size(100, 22)
        Me.LbTitle2.TabIndex = 0
        Me.LbTitle2.Text = "プログラム"
        Me.LbTitle2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnPg
        '
        Me.BtnPg.Location = New System.Drawing.Point(465, 76)
        Me.BtnPg.Name = "BtnPg"
        Me.BtnPg.Size = New System.Drawing.Size(75, 22)
        Me.BtnPg.TabIndex = 1
        Me.BtnPg.Text = "参照"
        Me.BtnPg.UseVisualStyleBackColor = True
        '
        'TxPg
        '
        Me.TxPg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxPg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxPg.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TxPg.Location = New System.Drawing.Point(114, 76)
        Me.TxPg.MaxLength = 260
        Me.TxPg.Name = "TxPg"
        Me.TxPg.ReadOnly = True
        Me.TxPg.Size = New System.Drawing.Size(345, 22)
        Me.TxPg.TabIndex = 0
        Me.TxPg.TabStop = False
        Me.TxPg.Text = "Ｎ－－－１０－－－ＮＮ－－－１０－－－ＮＮ－５－Ｎ"
        '
        'PanelRb
        '
        Me.PanelRb.Controls.Add(Me.RbSub)
        Me.PanelRb.Controls.Add(Me.RbMain)
        Me.PanelRb.Location = New System.Drawing.Point(114, 246)
        Me.PanelRb.Name = "PanelRb"
        Me.PanelRb.Size = New System.Drawing.Size(345, 22)
        Me.PanelRb.TabIndex = 6
        '
        'RbSub
        '
        Me.RbSub.AutoSize = True
        Me.RbSub.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RbSub.Location = New System.Drawing.Point(94, 2)
        Me.RbSub.Name = "RbSub"
        Me.RbSub.Size = New System.Drawing.Size(93, 19)
        Me.RbSub.TabIndex = 1
        Me.RbSub.TabStop = True
        Me.RbSub.Text = "2台目以降"
        Me.RbSub.UseVisualStyleBackColor = True
        '
        'RbMain
        '
        Me.RbMain.AutoSize = True
        Me.RbMain.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RbMain.Location = New System.Drawing.Point(10, 2)
        Me.RbMain.Name = "RbMain"
        Me.RbMain.Size = New System.Drawing.Size(63, 19)
        Me.RbMain.TabIndex = 0
        Me.RbMain.TabStop = True
        Me.RbMain.Text = "1台目"
        Me.RbMain.UseVisualStyleBackColor = True
        '
        'LbTitle7
        '
        Me.LbTitle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbTitle7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbTitle7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbTitle7.Location = New System.Drawing.Point(10, 246)
        Me.LbTitle7.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LbTitle7.Name = "LbTitle7"
        Me.LbTitle7.Size = New System.Drawing.Size(100, 22)
        Me.LbTitle7.TabIndex = 0
        Me.LbTitle7.Text = "同期PC"
        Me.LbTitle7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbTitle1
        '
        Me.LbTitle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbTitle1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbTitle1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbTitle1.Location = New System.Drawing.Point(10, 10)
        Me.LbTitle1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LbTitle1.Name = "LbTitle1"
        Me.LbTitle1.Size = New System.Drawing.Size(530, 22)
        Me.LbTitle1.TabIndex = 0
        Me.LbTitle1.Text = "Ｎ－－－１０－－－ＮＮ－－－１０－－－ＮＮ－－－１０－－－Ｎ"
        Me.LbTitle1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbTitle3
        '
        Me.LbTitle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbTitle3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbTitle3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbTitle3.Location = New System.Drawing.Point(10, 108)
        Me.LbTitle3.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LbTitle3.Name = "LbTitle3"
        Me.LbTitle3.Size = New System.Drawing.Size(100, 22)
        Me.LbTitle3.TabIndex = 0
        Me.LbTitle3.Text = "設定データ"
        Me.LbTitle3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxConfig
        '
        Me.TxConfig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxConfig.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxConfig.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TxConfig.Location = New System.Drawing.Point(114, 108)
        Me.TxConfig.MaxLength = 260
        Me.TxConfig.Name = "TxConfig"
        Me.TxConfig.ReadOnly = True
        Me.TxConfig.Size = New System.Drawing.Size(345, 22)
        Me.TxConfig.TabIndex = 2
        Me.TxConfig.TabStop = False
        Me.TxConfig.Text = "Ｎ－－－１０－－－ＮＮ－－－１０－－－ＮＮ－５－Ｎ"
        '
        'LbTitle4
        '
        Me.LbTitle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbTitle4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbTitle4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbTitle4.Location = New System.Drawing.Point(10, 140)
        Me.LbTitle4.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LbTitle4.Name = "LbTitle4"
        Me.LbTitle4.Size = New System.Drawing.Size(100, 22)
        Me.LbTitle4.TabIndex = 0
        Me.LbTitle4.Text = "ゲームデータ"
        Me.LbTitle4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxGame
        '
        Me.TxGame.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxGame.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxGame.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TxGame.Location = New System.Drawing.Point(114, 140)
        Me.TxGame.MaxLength = 260
        Me.TxGame.Name = "TxGame"
        Me.TxGame.ReadOnly = True
        Me.TxGame.Size = New System.Drawing.Size(345, 22)
        Me.TxGame.TabIndex = 3
        Me.TxGame.TabStop = False
        Me.TxGame.Text = "Ｎ－－－１０－－－ＮＮ－－－１０－－－ＮＮ－５－Ｎ"
        '
        'LbTitle5
        '
        Me.LbTitle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbTitle5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbTitle5.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbTitle5.Location = New System.Drawing.Point(10, 172)
        Me.LbTitle5.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LbTitle5.Name = "LbTitle5"
        Me.LbTitle5.Size = New System.Drawing.Size(100, 22)
        Me.LbTitle5.TabIndex = 0
        Me.LbTitle5.Text = "同期フォルダ"
        Me.LbTitle5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxSync
        '
        Me.TxSync.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxSync.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxSync.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TxSync.Location = New System.Drawing.Point(114, 172)
        Me.TxSync.MaxLength = 260
        Me.TxSync.Name = "TxSync"
        Me.TxSync.ReadOnly = True
        Me.TxSync.Size = New System.Drawing.Size(345, 22)
        Me.TxSync.TabIndex = 4
        Me.TxSync.TabStop = False
        Me.TxSync.Text = "Ｎ－－－１０－－－ＮＮ－－－１０－－－ＮＮ－５－Ｎ"
        '
        'LbTitle6
        '
        Me.LbTitle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbTitle6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbTitle6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbTitle6.Location = New System.Drawing.Point(10, 204)
        Me.LbTitle6.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LbTitle6.Name = "LbTitle6"
        Me.LbTitle6.Size = New System.Drawing.Size(100, 22)
        Me.LbTitle6.TabIndex = 0
        Me.LbTitle6.Text = "ライセンス"
        Me.LbTitle6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxLicence
        '
        Me.TxLicence.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxLicence.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxLicence.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TxLicence.Location = New System.Drawing.Point(114, 204)
        Me.TxLicence.MaxLength = 260
        Me.TxLicence.Name = "TxLicence"
        Me.TxLicence.ReadOnly = True
        Me.TxLicence.Size = New System.Drawing.Size(345, 22)
        Me.TxLicence.TabIndex = 5
        Me.TxLicence.TabStop = False
        Me.TxLicence.Text = "Ｎ－－－１０－－－ＮＮ－－－１０－－－ＮＮ－５－Ｎ"
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(440, 310)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(100, 44)
        Me.BtnCancel.TabIndex = 10
        Me.BtnCancel.Text = "閉じる"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(334, 310)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(100, 44)
        Me.BtnOK.TabIndex = 9
        Me.BtnOK.Text = "変換開始"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.BtnPcNm)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.LbTitle1)
        Me.Panel1.Controls.Add(Me.BtnCancel)
        Me.Panel1.Controls.Add(Me.TxUserNm)
        Me.Panel1.Controls.Add(Me.BtnOK)
        Me.Panel1.Controls.Add(Me.LbTitle8)
        Me.Panel1.Controls.Add(Me.TxPg)
        Me.Panel1.Controls.Add(Me.BtnPg)
        Me.Panel1.Controls.Add(Me.LbTitle2)
        Me.Panel1.Controls.Add(Me.LbTitle6)
        Me.Panel1.Controls.Add(Me.LbTitle7)
        Me.Panel1.Controls.Add(Me.TxLicence)
        Me.Panel1.Controls.Add(Me.PanelRb)
        Me.Panel1.Controls.Add(Me.LbTitle5)
        Me.Panel1.Controls.Add(Me.TxConfig)
        Me.Panel1.Controls.Add(Me.TxSync)
        Me.Panel1.Controls.Add(Me.LbTitle3)
        Me.Panel1.Controls.Add(Me.LbTitle4)
        Me.Panel1.Controls.Add(Me.TxGame)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(550, 365)
        Me.Panel1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 342)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "SyncSAV ver1.12 以下用"
        '
        'BtnPcNm
        '
        Me.BtnPcNm.Location = New System.Drawing.Point(465, 278)
        Me.BtnPcNm.Name = "BtnPcNm"
        Me.BtnPcNm.Size = New System.Drawing.Size(75, 22)
        Me.BtnPcNm.TabIndex = 8
        Me.BtnPcNm.Text = "PC名取得"
        Me.BtnPcNm.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(14, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(526, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "※ 必ず同期フォルダのバックアップを行ってから実行してください ※"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(550, 365)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SyncSAVConvert"
        Me.PanelRb.ResumeLayout(False)
        Me.PanelRb.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LbTitle8 As System.Windows.Forms.Label
    Friend WithEvents TxUserNm As System.Windows.Forms.TextBox
    Friend WithEvents LbTitle2 As System.Windows.Forms.Label
    Friend WithEvents BtnPg As System.Windows.Forms.Button
    Friend WithEvents TxPg As System.Windows.Forms.TextBox
    Friend WithEvents PanelRb As System.Windows.Forms.Panel
    Friend WithEvents RbSub As System.Windows.Forms.RadioButton
    Friend WithEvents RbMain As System.Windows.Forms.RadioButton
    Friend WithEvents LbTitle7 As System.Windows.Forms.Label
    Friend WithEvents LbTitle1 As System.Windows.Forms.Label
    Friend WithEvents LbTitle3 As System.Windows.Forms.Label
    Friend WithEvents TxConfig As System.Windows.Forms.TextBox
    Friend WithEvents LbTitle4 As System.Windows.Forms.Label
    Friend WithEvents TxGame As System.Windows.Forms.TextBox
    Friend WithEvents LbTitle5 As System.Windows.Forms.Label
    Friend WithEvents TxSync As System.Windows.Forms.TextBox
    Friend WithEvents LbTitle6 As System.Windows.Forms.Label
    Friend WithEvents TxLicence As System.Windows.Forms.TextBox
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnPcNm As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
