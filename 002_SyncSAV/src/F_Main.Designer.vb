<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Main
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_Main))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ゲームの追加ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.最新の情報に更新ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.同期フォルダ設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.終了ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.同期ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.同期フォルダローカルフォルダToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ローカルフォルダ同期フォルダToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadmeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ライセンス認証ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.最新バージョンの確認ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.バージョン情報ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.実行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.自慰モードで実行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.同期ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.同期ローカルToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ローカル同期ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.自慰セーブとして同期ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ゲームフォルダーを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErogameScapeを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.タイトル検索ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ショートカットの作成ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.修正ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.データベースを更新ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.設定ToolStripMenuItem, Me.同期ToolStripMenuItem, Me.ヘルプToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(876, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        '設定ToolStripMenuItem
        '
        Me.設定ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ゲームの追加ToolStripMenuItem, Me.最新の情報に更新ToolStripMenuItem, Me.ToolStripSeparator1, Me.同期フォルダ設定ToolStripMenuItem, Me.ToolStripSeparator2, Me.終了ToolStripMenuItem})
        Me.設定ToolStripMenuItem.Name = "設定ToolStripMenuItem"
        Me.設定ToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.設定ToolStripMenuItem.Text = "設定"
        '
        'ゲームの追加ToolStripMenuItem
        '
        Me.ゲームの追加ToolStripMenuItem.Name = "ゲームの追加ToolStripMenuItem"
        Me.ゲームの追加ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ゲームの追加ToolStripMenuItem.Text = "ゲームの追加"
        '
        '最新の情報に更新ToolStripMenuItem
        '
        Me.最新の情報に更新ToolStripMenuItem.Name = "最新の情報に更新ToolStripMenuItem"
        Me.最新の情報に更新ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.最新の情報に更新ToolStripMenuItem.Text = "最新の情報に更新"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(177, 6)
        '
        '同期フォルダ設定ToolStripMenuItem
        '
        Me.同期フォルダ設定ToolStripMenuItem.Name = "同期フォルダ設定ToolStripMenuItem"
        Me.同期フォルダ設定ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.同期フォルダ設定ToolStripMenuItem.Text = "同期フォルダ設定"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(177, 6)
        '
        '終了ToolStripMenuItem
        '
        Me.終了ToolStripMenuItem.Name = "終了ToolStripMenuItem"
        Me.終了ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.終了ToolStripMenuItem.Text = "終了"
        '
        '同期ToolStripMenuItem
        '
        Me.同期ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.同期フォルダローカルフォルダToolStripMenuItem, Me.ローカルフォルダ同期フォルダToolStripMenuItem, Me.ToolStripSeparator4, Me.ToolStripMenuItem1})
        Me.同期ToolStripMenuItem.Name = "同期ToolStripMenuItem"
        Me.同期ToolStripMenuItem.Size = New System.Drawing.Size(72, 20)
        Me.同期ToolStripMenuItem.Text = "セーブデータ"
        '
        '同期フォルダローカルフォルダToolStripMenuItem
        '
        Me.同期フォルダローカルフォルダToolStripMenuItem.Name = "同期フォルダローカルフォルダToolStripMenuItem"
        Me.同期フォルダローカルフォルダToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.同期フォルダローカルフォルダToolStripMenuItem.Text = "ローカルフォルダへダウンロード"
        '
        'ローカルフォルダ同期フォルダToolStripMenuItem
        '
        Me.ローカルフォルダ同期フォルダToolStripMenuItem.Name = "ローカルフォルダ同期フォルダToolStripMenuItem"
        Me.ローカルフォルダ同期フォルダToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ローカルフォルダ同期フォルダToolStripMenuItem.Text = "同期フォルダへアップロード"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(204, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(207, 22)
        Me.ToolStripMenuItem1.Text = "同期フォルダを開く"
        '
        'ヘルプToolStripMenuItem
        '
        Me.ヘルプToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReadmeToolStripMenuItem, Me.ToolStripSeparator3, Me.ライセンス認証ToolStripMenuItem, Me.データベースを更新ToolStripMenuItem, Me.最新バージョンの確認ToolStripMenuItem, Me.バージョン情報ToolStripMenuItem})
        Me.ヘルプToolStripMenuItem.Name = "ヘルプToolStripMenuItem"
        Me.ヘルプToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ヘルプToolStripMenuItem.Text = "ヘルプ"
        '
        'ReadmeToolStripMenuItem
        '
        Me.ReadmeToolStripMenuItem.Name = "ReadmeToolStripMenuItem"
        Me.ReadmeToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ReadmeToolStripMenuItem.Text = "ヘルプ"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(177, 6)
        '
        'ライセンス認証ToolStripMenuItem
        '
        Me.ライセンス認証ToolStripMenuItem.Name = "ライセンス認証ToolStripMenuItem"
        Me.ライセンス認証ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ライセンス認証ToolStripMenuItem.Text = "ライセンス認証"
        '
        '最新バージョンの確認ToolStripMenuItem
        '
        Me.最新バージョンの確認ToolStripMenuItem.Name = "最新バージョンの確認ToolStripMenuItem"
        Me.最新バージョンの確認ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.最新バージョンの確認ToolStripMenuItem.Text = "最新バージョンの確認"
        '
        'バージョン情報ToolStripMenuItem
        '
        Me.バージョン情報ToolStripMenuItem.Name = "バージョン情報ToolStripMenuItem"
        Me.バージョン情報ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.バージョン情報ToolStripMenuItem.Text = "バージョン情報"
        '
        'ListView1
        '
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(5, 57)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(865, 359)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.実行ToolStripMenuItem, Me.自慰モードで実行ToolStripMenuItem, Me.同期ToolStripMenuItem1, Me.ToolStripSeparator5, Me.ゲームフォルダーを開くToolStripMenuItem, Me.ErogameScapeを開くToolStripMenuItem, Me.タイトル検索ToolStripMenuItem, Me.ToolStripSeparator6, Me.ショートカットの作成ToolStripMenuItem, Me.削除ToolStripMenuItem, Me.ToolStripSeparator7, Me.修正ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(180, 220)
        '
        '実行ToolStripMenuItem
        '
        Me.実行ToolStripMenuItem.Name = "実行ToolStripMenuItem"
        Me.実行ToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.実行ToolStripMenuItem.Text = "ゲーム実行"
        '
        '自慰モードで実行ToolStripMenuItem
        '
        Me.自慰モードで実行ToolStripMenuItem.Name = "自慰モードで実行ToolStripMenuItem"
        Me.自慰モードで実行ToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.自慰モードで実行ToolStripMenuItem.Text = "ゲーム実行(4545)"
        '
        '同期ToolStripMenuItem1
        '
        Me.同期ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.同期ローカルToolStripMenuItem, Me.ローカル同期ToolStripMenuItem, Me.自慰セーブとして同期ToolStripMenuItem})
        Me.同期ToolStripMenuItem1.Name = "同期ToolStripMenuItem1"
        Me.同期ToolStripMenuItem1.Size = New System.Drawing.Size(179, 22)
        Me.同期ToolStripMenuItem1.Text = "セーブデータ"
        '
        '同期ローカルToolStripMenuItem
        '
        Me.同期ローカルToolStripMenuItem.Name = "同期ローカルToolStripMenuItem"
        Me.同期ローカルToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.同期ローカルToolStripMenuItem.Text = "ローカルフォルダへダウンロード"
        '
        'ローカル同期ToolStripMenuItem
        '
        Me.ローカル同期ToolStripMenuItem.Name = "ローカル同期ToolStripMenuItem"
        Me.ローカル同期ToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ローカル同期ToolStripMenuItem.Text = "同期フォルダへアップロード"
        '
        '自慰セーブとして同期ToolStripMenuItem
        '
        Me.自慰セーブとして同期ToolStripMenuItem.Name = "自慰セーブとして同期ToolStripMenuItem"
        Me.自慰セーブとして同期ToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.自慰セーブとして同期ToolStripMenuItem.Text = "4545セーブとしてアップロード"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(176, 6)
        '
        'ゲームフォルダーを開くToolStripMenuItem
        '
        Me.ゲームフォルダーを開くToolStripMenuItem.Name = "ゲームフォルダーを開くToolStripMenuItem"
        Me.ゲームフォルダーを開くToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ゲームフォルダーを開くToolStripMenuItem.Text = "ゲームの場所を開く"
        '
        'ErogameScapeを開くToolStripMenuItem
        '
        Me.ErogameScapeを開くToolStripMenuItem.Name = "ErogameScapeを開くToolStripMenuItem"
        Me.ErogameScapeを開くToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ErogameScapeを開くToolStripMenuItem.Text = "ErogameScapeを開く"
        '
        'タイトル検索ToolStripMenuItem
        '
        Me.タイトル検索ToolStripMenuItem.Name = "タイトル検索ToolStripMenuItem"
        Me.タイトル検索ToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.タイトル検索ToolStripMenuItem.Text = "タイトル検索"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(176, 6)
        '
        'ショートカットの作成ToolStripMenuItem
        '
        Me.ショートカットの作成ToolStripMenuItem.Name = "ショートカットの作成ToolStripMenuItem"
        Me.ショートカットの作成ToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ショートカットの作成ToolStripMenuItem.Text = "ショートカットの作成"
        '
        '削除ToolStripMenuItem
        '
        Me.削除ToolStripMenuItem.Name = "削除ToolStripMenuItem"
        Me.削除ToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.削除ToolStripMenuItem.Text = "削除"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(176, 6)
        '
        '修正ToolStripMenuItem
        '
        Me.修正ToolStripMenuItem.Name = "修正ToolStripMenuItem"
        Me.修正ToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.修正ToolStripMenuItem.Text = "プロパティ"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 421)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(876, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(637, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Text = "ゲーム実行中..."
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(154, 17)
        Me.ToolStripStatusLabel2.Text = "プレイ時間合計：99時間99分"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(70, 17)
        Me.ToolStripStatusLabel3.Text = "ゲーム数：99"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "同期フォルダの場所："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(122, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Path"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Lime
        Me.Label3.Location = New System.Drawing.Point(843, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "SEQ"
        Me.Label3.Visible = False
        '
        'データベースを更新ToolStripMenuItem
        '
        Me.データベースを更新ToolStripMenuItem.Name = "データベースを更新ToolStripMenuItem"
        Me.データベースを更新ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.データベースを更新ToolStripMenuItem.Text = "データベースを更新"
        '
        'F_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(876, 443)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "F_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "F_Main"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents 設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReadmeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents バージョン情報ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ゲームの追加ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 終了ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 同期フォルダ設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 同期ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 同期フォルダローカルフォルダToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ローカルフォルダ同期フォルダToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 実行ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 修正ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ライセンス認証ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ゲームフォルダーを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 同期ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 同期ローカルToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ローカル同期ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 最新バージョンの確認ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 最新の情報に更新ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents タイトル検索ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 自慰モードで実行ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 自慰セーブとして同期ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ErogameScapeを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ショートカットの作成ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents データベースを更新ToolStripMenuItem As ToolStripMenuItem
End Class
