Imports System.IO
Imports System.Xml.Serialization
Imports System.Diagnostics
Imports System.Security.Cryptography
Imports System.Web

''' <summary>
''' F_Main is the launcher window. It lists the registered games from Game.xml and adds per-game
''' stats read from each game's SyncSAV.xml in the sync folder. It starts a selected game and times
''' how long that game's window is in the foreground. Before and after play it copies save folders
''' and files between the game's location and SyncFolder\&lt;Title&gt;. Most state is shared through
''' fields: pSEQ and pItemx name the current game, pPlayNow blocks most actions while a game runs,
''' and pAct/pMode from the licence decide the row limit and which menus show.
''' </summary>
Public Class F_Main

#Region "■初期設定"
    'ImageListオブジェクト
    Private ImgList As New ImageList With {
        .ImageSize = New Size(32, 32),
        .ColorDepth = ColorDepth.Depth32Bit
    }
    'SSLibオブジェクト
    Public obj As New SSLib.SSLib
    'パス
    Public pAppPath As String = AppDomain.CurrentDomain.BaseDirectory
    'Processオブジェクト
    Private WithEvents Proc As Process
    'ListViewItem用
    Dim listViewItemSorter As ListViewItemComparer
    ''' <summary>
    ''' The ListView row the last action worked on. CopyData and SaveXml(3) read its title (1), sync
    ''' date (4) and SEQ (6) subitems. After a game exits, CopyData reuses the row captured at
    ''' launch, because the selection is not reread while pPlayNow is True.
    ''' </summary>
    Private pItemx As ListViewItem
    '実行中フラグ
    Private pPlayNow As Boolean = False
    '並び順変更フラグ
    Private pOrderFLG As Boolean = False
    '自慰モードフラグ
    Private pSicoMode As Boolean = False
    'タイトル
    Public pTitle As String = ""
    'GAMELIST配列インデックス
    Public pSEQ As Integer
    'アクティベート成功時true
    Public pAct As Boolean = False
    '実行モード 0:未認証 1:スタートアップ 2:スタンダード 3:ライト 9:上位限定機能
    Public pMode As Integer = 0
    'プレイ時間計測用
    Private pStopwatch As Stopwatch = New Stopwatch
    'アップデートチェック時にメッセージを表示する場合にtrue
    Private pUpdateMsg As Boolean = True
    'プレイ時間、初回プレイ
    Public pPlayTime() As String
    ''' <summary>
    ''' Parallel to pPlayTime and pSSVer: index i holds what was read from the SyncSAV.xml of
    ''' GameList(i). ReadXml resizes all three to vvMax + 1 entries, so they match only the rows
    ''' currently shown. An empty string in pPlayTime or pFirstPlay means no record yet.
    ''' </summary>
    Public pFirstPlay() As String
    ''' <summary>
    ''' The program version that last wrote each game's SyncSAV.xml, or 0 when that file is missing.
    ''' SaveXml compares it with pVersion before overwriting the file.
    ''' </summary>
    Public pSSVer() As Decimal
#End Region

#Region "■共通変数"
    'Crypto
    Const AesIV As String = "IV_PLACEHOLDER__"
    ''' <summary>
    ''' Encrypt and Decrypt turn AesIV and AesKey into bytes with UTF-8. Each must encode to exactly
    ''' 16 bytes, because both BlockSize and KeySize are set to 128 bits there.
    ''' </summary>
    Const AesKey As String = "KEY_PLACEHOLDER_"
    'バージョン情報
    Public pProjectName As String = "SyncSAV"
    ''' <summary>
    ''' pVersion is parsed with CDec wherever versions are compared, so it must stay a plain
    ''' decimal. A server value of 1.13 counts as newer than 1.12, and so does 1.2, because the
    ''' comparison is numeric and not part by part.
    ''' </summary>
    Public pVersion As String = "1.12"
    '起動時のコマンドラインパラメーター
    Public pParam() As String
    'サイトURL
    Public pUrl As String = "http://updates.example/"
    'SQLiteファイル
    Public pSQLiteDB1 As String = "esdata.db"
    'Config.xml定義
    Public SyncSAVConf As New Config
    ''' <summary>
    ''' The registered games as loaded from Game.xml. A game's index here is its SEQ, which ReadXml
    ''' writes into hidden column 6 so that rows can be mapped back to entries after sorting.
    ''' Adding, editing or removing an entry can shift indexes, so the handlers that change this
    ''' list save Game.xml and rebuild the rows right after.
    ''' </summary>
    Public GameList As New List(Of Game)
    '同期フォルダXML(SyncSAV.xml)定義
    Public GameUpdate As New SyncSAV
    '設定ファイル
    Private Const XML_FIL1 = "Config.xml"
    ''' <summary>
    ''' Game.xml, like Config.xml, is resolved under pAppPath (the program folder) and holds the
    ''' whole GameList.
    ''' </summary>
    Private Const XML_FIL2 = "Game.xml"
    ''' <summary>
    ''' SyncSAV.xml is stored per game at SyncFolder\&lt;Title&gt;\SyncSAV.xml, next to that game's
    ''' synced saves. Every PC sharing the sync folder therefore reads the same play time,
    ''' first-play date and last upload date.
    ''' </summary>
    Private Const XML_FIL3 = "SyncSAV.xml"
#End Region

#Region "■XML定義"
    ''' <summary>
    ''' Serialized whole into Config.xml by SaveXml(0). SortColumn is the last column clicked, and
    ''' SortOrder flips between 0 and 1 on each repeated click of that column. LocationX/Y hold the
    ''' window position saved on close. Licence holds the Base64 text that Decrypt turns back into
    ''' the key checked by CheckActivate.
    ''' </summary>
    Public Class Config
        Public SyncFolder As String
        Public LocationX As Integer
        Public LocationY As Integer
        Public SortColumn As Integer = 1
        Public SortOrder As Integer = 0
        ''' <summary>
        ''' Defaults to True, so a fresh Config runs the silent background version check at startup.
        ''' </summary>
        Public UpdateChk As Boolean = True
        Public Licence As String
    End Class
    ''' <summary>
    ''' One registered title. EXE is the full path started by StartGame. SaveFolder is an optional
    ''' whole folder of saves, and SaveFile1 to SaveFile5 are up to five single save-file paths;
    ''' CopyData skips the empty ones. UpDate is the time of this PC's last download or upload, and
    ''' it is compared with the sync folder's date to colour the columns. Icon holds image bytes
    ''' that ReadXml turns into the row icon.
    ''' </summary>
    Public Class Game
        Public Title As String
        Public Brand As String
        ''' <summary>
        ''' An ESID of 0 means no database id is stored, and the site lookup then searches by title
        ''' instead.
        ''' </summary>
        Public ESID As Integer
        Public EXE As String
        Public SaveFolder As String
        Public SaveFile1 As String
        Public SaveFile2 As String
        Public SaveFile3 As String
        Public SaveFile4 As String
        Public SaveFile5 As String
        Public UpDate As String
        Public Icon As Byte()
    End Class
    ''' <summary>
    ''' The per-game record kept in the sync folder. PlayTime is TimeSpan text that accumulates
    ''' across uploads. FirstPlay is stamped on the first write and kept after that. UpDate is the
    ''' last upload time. SSVer is the version of the program that wrote the record.
    ''' </summary>
    Public Class SyncSAV
        Public Title As String
        Public Brand As String
        Public ESID As Integer
        Public FirstPlay As String
        Public PlayTime As String
        Public UpDate As String
        Public SSVer As Decimal
    End Class
#End Region

    ''' <summary>
    ''' Returns the handle of the window that currently has the focus. Timer1_Tick compares it with
    ''' the game process's main window to decide whether play time is counting.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="GetForegroundWindow", _
                CharSet:=Runtime.InteropServices.CharSet.Ansi, _
                SetLastError:=True, ExactSpelling:=True) _
    > _
    Public Shared Function GetForegroundWindow() As Integer
    End Function

    ' Load イベント
    Private Sub F_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Load order matters. The columns and sorter are set up first. ReadXml(1) loads Config, so
        ' CheckActivate can read the licence and set pMode/pAct. InitScreen then applies pMode.
        ' Only after that does ReadXml(2) build the rows, because the Lite row limit depends on
        ' pAct.
        Try
            '多重起動防止処理
            If Process.GetProcessesByName(
                  Process.GetCurrentProcess.ProcessName).Length > 1 Then
                ' GetProcessesByName counts every process with this executable's name, including
                ' this one. A count above 1 therefore means another copy is already open, and this
                ' copy ends at once.
                MessageBox.Show("多重起動はできません", pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Dispose()
                End
            End If

            'ListViewの設定
            ListView1.View = View.Details
            '行全体を選択
            ListView1.FullRowSelect = True
            '複数行を選択不可
            ListView1.MultiSelect = False
            'ImageListオブジェクトを設定
            ListView1.SmallImageList = ImgList
            '列を追加
            ListView1.Columns.Add("アイコン", 52, HorizontalAlignment.Left)
            ' The column order defines the subitem indexes used everywhere: 0 icon, 1 title, 2
            ' brand, 3 play time, 4 sync-folder date, 5 local date, 6 SEQ.
            ListView1.Columns.Add("タイトル", 200, HorizontalAlignment.Left)
            ListView1.Columns.Add("ブランド", 200, HorizontalAlignment.Left)
            ListView1.Columns.Add("プレイ時間", 80, HorizontalAlignment.Left)
            ListView1.Columns.Add("最終更新（同期フォルダ）", 150, HorizontalAlignment.Left)
            ListView1.Columns.Add("最終更新（ローカルフォルダ）", 150, HorizontalAlignment.Left)
            ' The SEQ column has width 0. The GameList index stays hidden but can still be read
            ' back from any row, whatever the sort order.
            ListView1.Columns.Add("SEQ", 0, HorizontalAlignment.Left)

            'ColumnClickイベントにイベントハンドラを追加
            AddHandler ListView1.ColumnClick, _
                New ColumnClickEventHandler(AddressOf ListView1_ColumnClick)

            'ListViewItemSorterプロパティにListViewItemComparerのインスタンス設定
            listViewItemSorter = New ListViewItemComparer()
            'ソート方法設定
            listViewItemSorter.ColumnModes = New ListViewItemComparer.ComparerMode() { _
                ListViewItemComparer.ComparerMode.String, _
                ListViewItemComparer.ComparerMode.Integer}
            ListView1.ListViewItemSorter = listViewItemSorter

            'リストをクリア          
            ClearAll()
            'XMLを読み込み  
            ReadXml(1)
            'アクティベートチェック
            pAct = CheckActivate()
            '初期設定
            Me.Text = pProjectName & " " & obj.ActStr(pMode, False)
            ' InitScreen returns False only when setting the controls throws. In that case the
            ' window is disposed and the program ends.
            If Not InitScreen() Then
                Me.Dispose()
                End
            End If

            '位置を設定
            If Val(SyncSAVConf.LocationX) <> 0 And Val(SyncSAVConf.LocationY) <> 0 Then
                ' The saved position is applied only when both coordinates are positive. A zero or
                ' negative X or Y, as in a fresh Config or a window closed while partly off the
                ' left or top edge, leaves the default start position.
                If Val(SyncSAVConf.LocationX) > 0 And Val(SyncSAVConf.LocationY) > 0 Then
                    Me.Location = New Point(SyncSAVConf.LocationX, SyncSAVConf.LocationY)
                    '表示時の中央寄せで位置が上書きされないように（Monoは読込後に位置を決める）
                    Me.StartPosition = FormStartPosition.Manual
                End If
            End If
            'タイトル
            pTitle = ""
            ' pTitle is cleared so that ReadXml(2) does not try to reselect a row on the first
            ' load.
            ReadXml(2)

            'ソート
            For i As Integer = 0 To SyncSAVConf.SortOrder
                ' Replays the saved sort: one Sort call when SortOrder is 0 and two when it is 1.
                ' This mirrors how ListView1_ColumnClick flips SortOrder each time the
                ' already-sorted column is clicked again.
                listViewItemSorter.Column = SyncSAVConf.SortColumn
                ListView1.Sort()
            Next i

        Catch ex As Exception
            ' Each handler logs its own code (Error101, Error102 and so on), so a line in
            ' error.log points back to the handler that failed. Any error during Load disposes the
            ' window.
            Dim Err As String = "Error101"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' 画面表示後処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub F_Main_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Dim vvParam As String = ""

        Try

            '最新バージョンの確認
            If SyncSAVConf.UpdateChk Then
                ' The startup check runs with pUpdateMsg False. The completion handler then stays
                ' quiet when the check fails or the version is current, and speaks only when a
                ' newer version exists.
                pUpdateMsg = False
                BackgroundWorker1.RunWorkerAsync()
            End If

            'コマンドライン引数を取得
            pParam = Environment.GetCommandLineArgs()
            ' Index 0 of GetCommandLineArgs is the program path, so the title starts at index 1.
            ' The words are rejoined with single spaces. A shortcut with the arguments Foo Bar
            ' arrives as Foo and Bar, becomes " Foo Bar", and Trim turns that back into Foo Bar to
            ' match the title column.
            For i As Integer = 1 To UBound(pParam)
                vvParam &= " " & pParam(i)
            Next

            If Trim(vvParam) <> "" Then
                '起動時にタイトル名の指定があった場合、起動
                For i As Integer = 0 To ListView1.Items.Count - 1
                    ' The match is exact against column 1. The first matching row is selected and
                    ' started through the same 実行 menu item as a manual launch, so the sync-date
                    ' check and its prompts still happen.
                    If ListView1.Items(i).SubItems(1).Text = Trim(vvParam) Then
                        ListView1.Items(i).Selected = True
                        ListView1.Items(i).Focused = True
                        ListView1.EnsureVisible(i)
                        '実行
                        実行ToolStripMenuItem.PerformClick()
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            Dim Err As String = "Error102"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' 終了時処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub F_Main_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            ' Closing while a game runs asks whether to quit without syncing. Answering No cancels
            ' the close, and the window stays open to handle the game's exit.
            If pPlayNow Then
                If MessageBox.Show("ゲームが実行中です" & vbCrLf & _
                                   "同期しないで終了しますか？", pProjectName, _
                       MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                       MessageBoxDefaultButton.Button1) = DialogResult.No Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            '座標記録
            SyncSAVConf.LocationX = Me.Location.X
            ' The window position is written to Config.xml on each close and is replayed by
            ' F_Main_Load on the next start.
            SyncSAVConf.LocationY = Me.Location.Y
            SaveXml(0)

            BackgroundWorker1.Dispose()
            e.Cancel = False
        Catch ex As Exception
            Dim Err As String = "Error103"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' キー入力処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ListView1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListView1.KeyDown
        ' vvTrue lets Select Case pAct run its only branch when pAct is True; unactivated use
        ' skips the sync-date check.
        Dim vvTrue As Boolean = True

        Dim UpdateDt1 As DateTime
        Dim UpdateDt2 As DateTime

        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Enter acts only when exactly one row is selected.
                    If ListView1.SelectedItems.Count <> 1 Then
                        Exit Sub
                    End If
                    'データチェック
                    If Not CheckData() Then Exit Sub
                    pItemx = ListView1.SelectedItems(0)
                    ' SubItems(6) is the hidden SEQ, the index into GameList. It stays correct
                    ' after sorting because it is stored in the row itself.
                    pSEQ = CInt(pItemx.SubItems(6).Text)
                    Label3.Text = pSEQ
                    Select Case pAct
                        Case vvTrue
                            '同期フォルダの日付チェック
                            If Trim(pItemx.SubItems(4).Text) <> "なし" Then
                                UpdateDt1 = DateTime.Parse(pItemx.SubItems(4).Text)
                            Else
                                UpdateDt1 = Nothing
                            End If
                            If Trim(pItemx.SubItems(5).Text) <> "なし" Then
                                UpdateDt2 = DateTime.Parse(pItemx.SubItems(5).Text)
                            Else
                                UpdateDt2 = Nothing
                            End If
                            ' A なし cell leaves the date as DateTime Nothing, which is
                            ' DateTime.MinValue, so any real sync date compares as newer. For
                            ' example, a sync time one hour after the local time gives Compare > 0
                            ' and offers a download, with the newer-data line. With no sync date
                            ' the test is never positive. StartGame runs whatever CopyData
                            ' returns, so declining the download still starts the game with the
                            ' local saves.
                            If DateTime.Compare(UpdateDt1, UpdateDt2) > 0 Then
                                'ローカルフォルダへコピー
                                CopyData(0, True)
                            End If
                    End Select
                    'ゲームを実行
                    StartGame()

            End Select

        Catch ex As Exception
            Dim Err As String = "Error104"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' ゲーム実行
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ゲームの実行(sender As Object, e As EventArgs) Handles _
        ListView1.DoubleClick, 実行ToolStripMenuItem.Click
        ' Handles both double-click and the 実行 menu item, which F_Main_Shown also triggers for a
        ' title passed on the command line.
        Dim vvTrue As Boolean = True

        Dim UpdateDt1 As DateTime
        Dim UpdateDt2 As DateTime

        Try
            'データチェック
            If Not CheckData() Then Exit Sub
            pItemx = ListView1.SelectedItems(0)
            pSEQ = CInt(pItemx.SubItems(6).Text)
            Label3.Text = pSEQ
            Select Case pAct
                Case vvTrue
                    '同期フォルダの日付チェック
                    If Trim(pItemx.SubItems(4).Text) <> "なし" Then
                        UpdateDt1 = DateTime.Parse(pItemx.SubItems(4).Text)
                    Else
                        UpdateDt1 = Nothing
                    End If
                    If Trim(pItemx.SubItems(5).Text) <> "なし" Then
                        UpdateDt2 = DateTime.Parse(pItemx.SubItems(5).Text)
                    Else
                        UpdateDt2 = Nothing
                    End If
                    ' Same rule as the Enter-key path: download before launch only when the sync
                    ' date is strictly later than the local date.
                    If DateTime.Compare(UpdateDt1, UpdateDt2) > 0 Then
                        'ローカルフォルダへコピー
                        CopyData(0, True)
                    End If
            End Select
            'ゲームを実行
            StartGame()
        Catch ex As Exception
            Dim Err As String = "Error105"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' 同期フォルダ→ローカルフォルダへダウンロード
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub 同期フォルダローカルフォルダToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        同期フォルダローカルフォルダToolStripMenuItem.Click, 同期ローカルToolStripMenuItem.Click

        Try
            'データチェック
            If Not CheckData() Then Exit Sub
            ' CopyData(0) shows its own confirmation. It refuses when the sync column shows なし.
            CopyData(0, False)
        Catch ex As Exception
            Dim Err As String = "Error106"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' ローカルフォルダ→同期フォルダへアップロード
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ローカルフォルダ同期フォルダToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        ローカルフォルダ同期フォルダToolStripMenuItem.Click, ローカル同期ToolStripMenuItem.Click
        Try
            'データチェック
            If Not CheckData() Then Exit Sub
            ' The upload moves the current sync copy into bak\sync before overwriting it, so one
            ' earlier sync generation can still be recovered.
            CopyData(1, False)
        Catch ex As Exception
            Dim Err As String = "Error107"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' ゲームフォルダを開く
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ゲームフォルダーを開くToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        ゲームフォルダーを開くToolStripMenuItem.Click

        Dim vvPath As String
        Dim vvSEQ As Integer

        Try
            ' Reads the selection directly without CheckData, so it works even while a game is
            ' running.
            vvSEQ = CInt(ListView1.SelectedItems(0).SubItems(6).Text)
            ' Explorer opens the folder that holds the game's EXE, not the save folder.
            vvPath = Path.GetDirectoryName(GameList(vvSEQ).EXE)
            If Directory.Exists(vvPath) Then
                Process.Start("EXPLORER.EXE", vvPath)
            Else
                MessageBox.Show("ゲームの場所が存在しません", _
                                pProjectName, MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            Dim Err As String = "Error108"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    '同期フォルダを開く
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Try
            ' Opening the sync folder needs only a configured path. It does not check whether the
            ' folder exists.
            If Trim(SyncSAVConf.SyncFolder) = "" Then
                MessageBox.Show("同期フォルダが設定されていません", _
                                pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Process.Start("EXPLORER.EXE", SyncSAVConf.SyncFolder)
        Catch ex As Exception
            Dim Err As String = "Error109"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '新規ゲームの登録
    Private Sub ゲームの追加ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        ゲームの追加ToolStripMenuItem.Click

        Try
            '実行中は処理しない
            If pPlayNow Then
                MessageBox.Show("ゲーム実行中は操作できません", pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If Trim(SyncSAVConf.SyncFolder) = "" Then
                MessageBox.Show("同期フォルダが設定されていません", _
                                pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Select Case pAct
                Case False
                    'ライト版はゲーム数をチェック
                    If GameList.Count >= 5 Then
                        MessageBox.Show("Lite版のゲーム登録数は5件までです", pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                Case True
                    'アクティベート済みの場合は処理なし
            End Select

            ' pSEQ is set to GameList.Count, one past the last index, before F_Setting opens with
            ' False. The edit path instead sets pSEQ from the selected row and passes True.
            pSEQ = GameList.Count
            F_Setting.ShowDialog(False)
            If F_Setting.DialogResult = DialogResult.OK Then
                'Gameをセーブ
                SaveXml(1)
                'リストをクリア          
                ClearAll()
                'XMLを読み込み  
                ReadXml(2)
            End If
        Catch ex As Exception
            Dim Err As String = "Error110"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '設定の修正
    Private Sub ゲームの修正(sender As Object, e As EventArgs) Handles 修正ToolStripMenuItem.Click
        Try
            'データチェック
            If Not CheckData() Then Exit Sub
            pItemx = ListView1.SelectedItems(0)
            pSEQ = CInt(pItemx.SubItems(6).Text)
            Label3.Text = pSEQ

            ' After OK, Game.xml is saved first. SaveXml(3) then rewrites this game's SyncSAV.xml
            ' with UpDate kept equal to the sync column, so changes to title, brand or ESID reach
            ' the sync folder without looking like a new upload.
            F_Setting.ShowDialog(True)
            If F_Setting.DialogResult = DialogResult.OK Then
                'Gameをセーブ
                SaveXml(1)
                'SyncSAV.xmlをセーブ
                SaveXml(3)
                'リストをクリア          
                ClearAll()
                'XMLを読み込み  
                ReadXml(2)
            End If
        Catch ex As Exception
            Dim Err As String = "Error111"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' ショートカットの作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ショートカットの作成ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ショートカットの作成ToolStripMenuItem.Click
        Dim vvPath As String
        Dim vvSEQ As Integer

        Dim shellObj As IWshRuntimeLibrary.WshShell
        Dim shortCutObj As IWshRuntimeLibrary.IWshShortcut

        Try
            vvSEQ = CInt(ListView1.SelectedItems(0).SubItems(6).Text)
            vvPath = System.IO.Path.Combine( _
                    System.Environment.GetFolderPath( _
                        System.Environment.SpecialFolder.DesktopDirectory), _
                    GameList(vvSEQ).Title & " (SyncSAV).lnk")
            '実行ファイルのパス
            Dim targetPath As String = Application.ExecutablePath

            'WshShellオブジェクトを作成
            shellObj = New IWshRuntimeLibrary.WshShell()
            'WshShortcutオブジェクトを作成
            shortCutObj = DirectCast(shellObj.CreateShortcut(vvPath), IWshRuntimeLibrary.IWshShortcut)
            'リンク先
            shortCutObj.TargetPath = targetPath
            'コマンドライン引数
            shortCutObj.Arguments = GameList(vvSEQ).Title
            '作業ディレクトリ
            shortCutObj.WorkingDirectory = Application.StartupPath
            'ウィンドウの大きさ
            shortCutObj.WindowStyle = 1
            'コメント
            shortCutObj.Description = "SyncSAVショートカット"
            'アイコンの場所と番号
            shortCutObj.IconLocation = GameList(vvSEQ).EXE & ",0"

            'ショートカットの作成
            shortCutObj.Save()

            'オブジェクトを解放
            If System.Runtime.InteropServices.Marshal.IsComObject(shortCutObj) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(shortCutObj)
            If System.Runtime.InteropServices.Marshal.IsComObject(shellObj) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(shellObj)

        Catch ex As Exception
            Dim Err As String = "Error112"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'ゲームの削除 1. GAME
    Private Sub ゲームの削除(sender As Object, e As EventArgs) Handles 削除ToolStripMenuItem.Click
        Try
            'データチェック
            If Not CheckData() Then Exit Sub
            pItemx = ListView1.SelectedItems(0)
            pSEQ = CInt(pItemx.SubItems(6).Text)
            Label3.Text = pSEQ

            ' The confirmation defaults to No (Button2).
            If MessageBox.Show("【" & GameList.Item(pSEQ).Title & "】を削除します" & vbCrLf & _
                               "よろしいですか？", _
                               pProjectName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                               MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                ' Only the GameList entry is removed; the game's folder in the sync folder and its
                ' bak copies stay on disk. RemoveAt shifts every later index down by one, which is
                ' why Game.xml is saved and the rows rebuilt right away.
                GameList.RemoveAt(pSEQ)
                pTitle = ""
                'Gameをセーブ
                SaveXml(1)
                'リストをクリア          
                ClearAll()
                'XMLを読み込み  
                ReadXml(2)
            End If
        Catch ex As Exception
            Dim Err As String = "Error113"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '最新の情報に更新
    Private Sub 最新の情報に更新ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        最新の情報に更新ToolStripMenuItem.Click

        Try
            ' Refresh rereads Game.xml and every SyncSAV.xml. This picks up uploads made from
            ' another PC.
            If pPlayNow Then
                MessageBox.Show("ゲーム実行中は操作できません", pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            '情報を再読み込み
            pTitle = ""
            'リストをクリア          
            ClearAll()
            'XMLを読み込み  
            ReadXml(2)
        Catch ex As Exception
            Dim Err As String = "Error114"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '同期フォルダの設定
    Private Sub 同期フォルダ設定ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        同期フォルダ設定ToolStripMenuItem.Click
        Dim vvFolder As String = ""
        Dim vvMsg As String = ""

        Try
            '実行中は処理しない
            If pPlayNow Then
                MessageBox.Show("ゲーム実行中は操作できません", pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Using vvDirDlg As New FolderBrowserDialog
                vvDirDlg.Description = "同期先のフォルダ又は既存のSyncSAVフォルダを選択してください"
                If vvDirDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then

                    'SyncSAVフォルダかどうかを判定
                    If vvDirDlg.SelectedPath.EndsWith("SyncSAV") Then
                        'SyncSAVフォルダが選択された場合「SyncSAV」フォルダは作成しない
                        vvFolder = ""
                        ' A chosen path ending in SyncSAV is taken as an existing sync root and
                        ' used as it is, with vvFolder left empty. EndsWith is case-sensitive
                        ' here.
                        vvMsg = ""
                        vvMsg &= "【" & vvDirDlg.SelectedPath & "】" & vbCrLf
                        vvMsg &= "既存のSyncSAVフォルダが選択されました" & vbCrLf
                        vvMsg &= "このフォルダを同期先として設定しますか？" & vbCrLf

                        If MessageBox.Show(vvMsg, pProjectName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                            MessageBoxDefaultButton.Button1) = DialogResult.No Then
                            Exit Sub
                        End If
                    Else
                        ' Otherwise a SyncSAV subfolder is appended, with a backslash added only
                        ' when the path lacks one. For example, D:\Cloud becomes D:\Cloud\SyncSAV,
                        ' and the drive root D:\ becomes D:\SyncSAV.
                        If Not vvDirDlg.SelectedPath.EndsWith("\") Then
                            vvFolder = "\SyncSAV"
                        Else
                            vvFolder = "SyncSAV"
                        End If

                        vvMsg = ""
                        vvMsg &= "【" & vvDirDlg.SelectedPath & "】" & vbCrLf
                        vvMsg &= "同期先のフォルダが選択されました" & vbCrLf
                        vvMsg &= "新規でSyncSAVフォルダが作成されます" & vbCrLf
                        vvMsg &= "【" & vvDirDlg.SelectedPath & vvFolder & "】" & vbCrLf
                        vvMsg &= "このフォルダを同期先として設定しますか？" & vbCrLf

                        '同期フォルダの選択\SyncSAV
                        If MessageBox.Show(vvMsg, pProjectName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                            MessageBoxDefaultButton.Button1) = DialogResult.No Then
                            Exit Sub
                        End If
                        ' CreateDirectory does nothing if the folder already exists. After
                        ' confirmation the new path is saved to Config.xml, and ReadXml(0) reloads
                        ' Config and rebuilds the rows so the stats come from the new folder's
                        ' SyncSAV.xml files.
                        Directory.CreateDirectory(vvDirDlg.SelectedPath & vvFolder)
                    End If

                    '入力パス名を設定に反映
                    SyncSAVConf.SyncFolder = vvDirDlg.SelectedPath & vvFolder
                    'タイトル
                    pTitle = ""
                    'Configをセーブ
                    SaveXml(0)
                    'リストをクリア
                    ClearAll()
                    'XMLを読み込み  
                    ReadXml(0)
                End If
            End Using
        Catch ex As Exception
            Dim Err As String = "Error115"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'Googleでタイトル検索
    Private Sub タイトル検索ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        タイトル検索ToolStripMenuItem.Click
        Dim vvItemx As ListViewItem
        Dim vvSEQ As Integer

        Try
            vvItemx = ListView1.SelectedItems(0)
            vvSEQ = CInt(vvItemx.SubItems(6).Text)
            ' Searches the title text of column 1, URL-encoded, in the default browser.
            Process.Start("https://www.google.co.jp/search?q=" & HttpUtility.UrlEncode(vvItemx.SubItems(1).Text))
        Catch ex As Exception
            Dim Err As String = "Error116"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '終了
    Private Sub 終了ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        終了ToolStripMenuItem.Click
        Try
            ' Me.Close raises F_Main_Closing, which saves the window position and Config.xml.
            If pPlayNow Then
                If MessageBox.Show("ゲームが実行中です" & vbCrLf & _
                                   "同期しないで終了しますか？", pProjectName, _
                       MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                       MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    Me.Close()
                End If
            Else
                Me.Close()
            End If
        Catch ex As Exception
            Dim Err As String = "Error117"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '説明書を表示
    Private Sub ReadmeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReadmeToolStripMenuItem.Click
        Try
            ' readme.txt in the program folder opens with whatever program is associated with
            ' .txt.
            Process.Start(pAppPath & "readme.txt")
        Catch ex As Exception
            Dim Err As String = "Error118"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'ライセンス認証
    Private Sub ライセンス認証ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ライセンス認証ToolStripMenuItem.Click
        Try
            '実行中は処理しない
            If pPlayNow Then
                MessageBox.Show("ゲーム実行中は操作できません", pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Select Case pAct
                Case False
                    F_Activate.ShowDialog()
                    If F_Activate.DialogResult = DialogResult.OK Then
                        ' After F_Activate returns OK, CheckActivate re-evaluates
                        ' SyncSAVConf.Licence. On failure the licence is blanked and saved, so the
                        ' next start runs unactivated. On success Config is saved and the
                        ' application restarts, so Load reapplies pMode through InitScreen and the
                        ' row limit.
                        If Not CheckActivate() Then
                            MessageBox.Show("ライセンス認証に失敗しました", pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            SyncSAVConf.Licence = ""
                            SaveXml(0)
                        Else
                            MessageBox.Show("ライセンス認証が完了しました", pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            SaveXml(0)
                            System.Windows.Forms.Application.Restart()
                        End If
                    End If
                Case True
                    MessageBox.Show("ライセンス認証済みです", pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select
        Catch ex As Exception
            Dim Err As String = "Error119"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub 最新バージョンの確認ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        最新バージョンの確認ToolStripMenuItem.Click
        Try
            ' The manual check sets pUpdateMsg True, so the completion handler reports every
            ' outcome, including failure and being up to date.
            pUpdateMsg = True
            BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            Dim Err As String = "Error120"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub バージョン情報ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        バージョン情報ToolStripMenuItem.Click
        Try
            ' Config.xml is saved only when F_Version closes with OK.
            F_Version.ShowDialog()
            If F_Version.DialogResult = DialogResult.OK Then
                SaveXml(0)
            End If
        Catch ex As Exception
            Dim Err As String = "Error121"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '自慰モードで実行
    Private Sub 自慰モードで実行ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        自慰モードで実行ToolStripMenuItem.Click

        Try
            'データチェック
            If Not CheckData() Then Exit Sub
            ' pSicoMode is set before CopyData(3) so that Process_Exited restores the set-aside
            ' saves with CopyData(4) instead of offering an upload. It is cleared again when
            ' CopyData(3) is declined or fails, so a later normal launch is not handled this way.
            pSicoMode = True
            pItemx = ListView1.SelectedItems(0)
            pSEQ = CInt(pItemx.SubItems(6).Text)
            Label3.Text = pSEQ
            If CopyData(3, False) = True Then
                'ゲームを実行
                StartGame()
            Else
                pSicoMode = False
            End If
        Catch ex As Exception
            Dim Err As String = "Error122"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '自慰セーブとして同期
    Private Sub 自慰セーブとして同期ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        自慰セーブとして同期ToolStripMenuItem.Click
        Try
            'データチェック
            If Not CheckData() Then Exit Sub
            ' CopyData(5) replaces the copies in SyncFolder\<Title>\onanism with the game's
            ' current saves.
            CopyData(5, False)
        Catch ex As Exception
            Dim Err As String = "Error123"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'ErogameScapeを開く
    Private Sub ErogameScapeを開くToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        ErogameScapeを開くToolStripMenuItem.Click
        Dim vvSEQ As Integer

        Try
            vvSEQ = CInt(ListView1.SelectedItems(0).SubItems(6).Text)
            ' A nonzero ESID opens the game's page on the database site; an ESID of 0 falls back
            ' to a site search by title. Both values are URL-encoded.
            If Val(GameList(vvSEQ).ESID) <> 0 Then
                Process.Start("https://erogamescape.dyndns.org/~ap2/ero/toukei_kaiseki/game.php?game=" & HttpUtility.UrlEncode(CStr(GameList(vvSEQ).ESID)))
            Else
                Process.Start("https://erogamescape.dyndns.org/~ap2/ero/toukei_kaiseki/kensaku.php?category=game&word_category=name&word=" & HttpUtility.UrlEncode(GameList(vvSEQ).Title) & "&mode=normal")
            End If
        Catch ex As Exception
            Dim Err As String = "Error124"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' ColumnClickイベントハンドラ
    ''' </summary>
    ''' <param name="sender">イベントの送信元</param>
    ''' <param name="e">イベントデータを格納しているオブジェクト</param>
    Private Sub ListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs)

        Try
            ' Clicking the column that is already sorted sets pOrderFLG, so SortOrder flips
            ' between 0 and 1. Clicking a new column leaves SortOrder as it is. Column and order
            ' are saved at once so F_Main_Load can replay them.
            If SyncSAVConf.SortColumn = e.Column Then
                pOrderFLG = True
            End If

            'ソート対象をクリックされた列に
            listViewItemSorter.Column = e.Column
            'ソート
            ListView1.Sort()
            '列番号Setting
            SyncSAVConf.SortColumn = e.Column

            If pOrderFLG Then
                '列クリック時に逆順
                Select Case SyncSAVConf.SortOrder
                    Case 0
                        SyncSAVConf.SortOrder = 1
                    Case 1
                        SyncSAVConf.SortOrder = 0
                End Select
                pOrderFLG = False
            End If
            'XMLセーブ
            SaveXml(0)

        Catch ex As Exception
            Dim Err As String = "Error125"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'SQLファイルアップデート
    Private Sub データベースを更新ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        データベースを更新ToolStripMenuItem.Click
        Dim vvWebClient As New System.Net.WebClient

        Try
            Dim vvVerSer As New DateTime
            Dim vvVerClient As New DateTime

            Dim vvStr As String = ""

            ' The local database version comes from F_ESSearch.DataRead_VerChk, cut to its first
            ' 10 characters, and is parsed as a date like the 1990-01-01 fallback. An empty result
            ' uses that fallback, so any server date counts as newer.
            vvStr = Strings.Left(F_ESSearch.DataRead_VerChk(), 10)
            If vvStr <> "" Then
                vvVerClient = DateTime.Parse(vvStr)
            Else
                vvVerClient = DateTime.Parse("1990-01-01")
            End If

            vvStr = ""
            Try
                ' esdate.txt on the update server holds the server's database date. If the
                ' download or the parse fails, the error is logged and vvVerSer stays DateTime
                ' Nothing.
                vvStr = vvWebClient.DownloadString(pUrl & "update/" & pProjectName & "/esdate.txt")
                vvVerSer = DateTime.Parse(vvStr)
            Catch ex As Exception
                Dim Err As String = "Error143(1)"
                MakeLog(Err, ex.Message.ToString)
                vvVerSer = Nothing
            End Try

            ' Comparing a DateTime with Nothing tests for DateTime.MinValue, so both a failed
            ' download and an unparsed value end here.
            If vvVerSer = Nothing Then
                MessageBox.Show("データベースバージョンの確認に失敗しました", _
                                pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' A download happens only when the server date is strictly later than the local one.
            If DateTime.Compare(vvVerClient, vvVerSer) >= 0 Then
                '最新バージョン
                MessageBox.Show("最新のデータベースバージョンです", _
                                pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                '新バージョン
                Try
                    ' The file is first downloaded to <db>.tmp, with a progress UI, a 60000 ms
                    ' timeout, overwrite of a leftover .tmp, and an exception on cancel. The old
                    ' database is deleted and replaced only after a complete download. A failure
                    ' or cancel leaves it untouched.
                    Dim vvSQLiteDBPath As String = pAppPath & pSQLiteDB1
                    'ファイルを一時ファイルにダウンロードして保存（キャンセル時は失敗として扱う）
                    My.Computer.Network.DownloadFile(pUrl & "update/" & pProjectName & "/" & pSQLiteDB1, vvSQLiteDBPath & ".tmp", _
                                                     "", "", True, 60000, True, FileIO.UICancelOption.ThrowException)
                    'ダウンロードが完了した場合、ファイルを差し替え
                    File.Delete(vvSQLiteDBPath)
                    File.Move(vvSQLiteDBPath & ".tmp", vvSQLiteDBPath)
                    MessageBox.Show("データベースの更新が正常に完了しました", _
                                    pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    Dim Err As String = "Error143(2)"
                    MakeLog(Err, ex.Message.ToString)
                    MessageBox.Show("データベースのダウンロードに失敗しました", _
                                    pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
                End Try
            End If

        Catch ex As Exception
            Dim Err As String = "Error143"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' リスト初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearAll()
        ' The rows and the ImageList are emptied together. ReadXml gives each row the image index
        ' Images.Count - 1, so both must start empty for the indexes to line up.
        Try
            ListView1.Items.Clear()
            ImgList.Images.Clear()
            ToolStripStatusLabel1.Text = String.Empty
            ToolStripStatusLabel2.Text = String.Empty
            ToolStripStatusLabel3.Text = String.Empty
        Catch ex As Exception
            Dim Err As String = "Error126"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' ゲーム選択時データチェック
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CheckData() As Boolean
        ' The shared guard for actions on the selected game. It refuses while a game runs, when no
        ' sync folder is set, or when no row is selected, and shows the reason each time.
        Try
            '実行中は処理しない
            If pPlayNow Then
                MessageBox.Show("ゲーム実行中は操作できません", pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            '同期フォルダが設定されていない場合は処理しない
            If Trim(SyncSAVConf.SyncFolder) = "" Then
                MessageBox.Show("同期フォルダが設定されていません", _
                                pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            If ListView1.SelectedItems.Count = 0 Then
                MessageBox.Show("タイトルが選択されていません", pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            Return True
        Catch ex As Exception
            Dim Err As String = "Error127"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

#Region "■非同期処理（BackgroundWorker）"
    ''' <summary>
    ''' 非同期処理1（BackgroundWorker）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub bgWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) _
        Handles BackgroundWorker1.DoWork

        ' Runs on a worker thread, so it only downloads and converts; update.txt must hold a
        ' decimal version. If the download or CDec fails, the error is logged and e.Result stays
        ' Nothing.
        Dim vvWebClient As New System.Net.WebClient
        Try
            e.Result = CDec(vvWebClient.DownloadString(pUrl & "update/" & pProjectName & "/update.txt"))
        Catch ex As Exception
            Dim Err As String = "Error128"
            MakeLog(Err, ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' 非同期処理2（BackgroundWorker）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub bgWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) _
        Handles BackgroundWorker1.RunWorkerCompleted

        Try
            ' A missing Result converts to 0, which counts as a failed check. The failure is shown
            ' only when the check was started from the menu.
            Dim vvSWVer As Decimal = e.Result
            If Val(vvSWVer) = 0 Then
                If pUpdateMsg Then
                    MessageBox.Show("最新バージョンの確認に失敗しました", pProjectName, _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Exit Sub
            End If

            ' Example: with pVersion 1.12, a server value of 1.13 leads to the download prompt,
            ' while 1.12 or lower counts as current.
            If CDec(pVersion) >= vvSWVer Then
                If pUpdateMsg Then
                    Dim vvMsg As String = ""
                    vvMsg &= "最新のバージョンです" & vbCrLf & vbCrLf
                    vvMsg &= "Version " & pVersion & vbCrLf
                    MessageBox.Show(vvMsg, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                ' A newer version is announced even during the silent startup check, because this
                ' branch ignores pUpdateMsg.
                Dim vvMsg As String = ""
                vvMsg &= "最新のバージョンが公開されています" & vbCrLf & vbCrLf
                vvMsg &= "Version " & vvSWVer.ToString & vbCrLf & vbCrLf
                vvMsg &= "ダウンロードページを表示しますか？" & vbCrLf

                If MessageBox.Show(vvMsg, pProjectName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    Process.Start(pUrl & "#download")
                End If
            End If
        Catch ex As Exception
            Dim Err As String = "Error129"
            MakeLog(Err, ex.Message.ToString)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' 同期フォルダとローカルフォルダのコピー
    ''' </summary>
    ''' <param name="vvMode">1:ローカルフォルダ同期 0:同期ローカル 3:4545モード開始 4.4545モード終了 5:4545セーブを同期</param>
    ''' <remarks></remarks>
    Public Function CopyData(ByVal vvMode As Integer, Optional vvNewMsg As Boolean = False) As Boolean
        ' vvMode selects the action. 0 downloads from the sync folder to the game location and 1
        ' uploads the other way. 3 swaps in the copies from the onanism subfolder, 4 restores the
        ' saves that 3 set aside, and 5 stores the current saves as the onanism copies. vvNewMsg
        ' adds a line saying newer saves were found. Returns True when the mode ran to the end,
        ' and False on decline, missing data or error.
        Dim vvCnt As Integer
        Dim vvMsgStr As String
        Dim vvSyncFolder As String
        Dim vvLocalFolder As String
        Dim vvSyncBak As String
        Dim vvSaveFolder As String
        Dim vvSaveFolderName As String

        ' Two five-slot arrays (indexes 0 to 4) mirror SaveFile1 to SaveFile5 and their bare file
        ' names.
        Dim vvSaveFile() As String = New String(4) {}
        Dim vvSaveFileName() As String = New String(4) {}

        Try
            ' While a game is running, which is the case when Process_Exited calls in, no row is
            ' reread and no prompt is shown. pSEQ and pItemx from the launch are used, and the
            ' user has already answered the upload question.
            If Not pPlayNow Then
                pItemx = ListView1.SelectedItems(0)
                pSEQ = CInt(pItemx.SubItems(6).Text)
                Label3.Text = pSEQ

                '同期フォルダ→ローカルの場合は同期フォルダにデータがあるかチェック
                If vvMode = 0 And Trim(pItemx.SubItems(4).Text) = "なし" Then
                    MessageBox.Show("同期フォルダにセーブデータがありません", _
                                    pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If

                vvMsgStr = ""
                vvMsgStr &= "【" & pItemx.SubItems(1).Text & "】" & vbCrLf
                If vvNewMsg Then
                    vvMsgStr &= "最新のセーブデータを確認しました" & vbCrLf
                End If
                vvMsgStr &= "セーブデータを同期しますか？" & vbCrLf
                vvMsgStr &= "=======================================" & vbCrLf
                ' Modes 3 and 5 replace the whole message instead of appending, which drops the
                ' title line. Mode 4 needs no text: its only call, from Process_Exited, comes
                ' while pPlayNow is set, so no prompt is built.
                Select Case vvMode
                    Case 0
                        vvMsgStr &= "同期フォルダ　:" & pItemx.SubItems(4).Text & vbCrLf
                        vvMsgStr &= "↓↓↓↓↓↓↓↓↓↓↓↓↓↓↓" & vbCrLf
                        vvMsgStr &= "ローカルフォルダ:" & pItemx.SubItems(5).Text & vbCrLf
                    Case 1
                        vvMsgStr &= "ローカルフォルダ:" & Now.ToString & vbCrLf
                        vvMsgStr &= "↓↓↓↓↓↓↓↓↓↓↓↓↓↓↓" & vbCrLf
                        vvMsgStr &= "同期フォルダ　:" & pItemx.SubItems(4).Text & vbCrLf
                    Case 3
                        vvMsgStr = "=======================================" & vbCrLf
                        vvMsgStr &= "4545セーブを適用して起動します" & vbCrLf
                    Case 5
                        vvMsgStr = "=======================================" & vbCrLf
                        vvMsgStr &= "4545セーブを同期フォルダに保存します" & vbCrLf
                End Select
                vvMsgStr &= "=======================================" & vbCrLf

                ' Any answer other than Yes aborts before a file is touched.
                If MessageBox.Show(vvMsgStr, pProjectName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button1) <> DialogResult.Yes Then
                    Return False
                End If
            End If

            ' The sync copy lives in SyncFolder\<Title>. Local saves displaced by a download go to
            ' <program folder>\bak\local\<Title>, and the sync copy displaced by an upload goes to
            ' bak\sync\<Title>. For example, title Foo with SyncFolder D:\Cloud\SyncSAV uses
            ' D:\Cloud\SyncSAV\Foo.
            vvSyncFolder = SyncSAVConf.SyncFolder & "\" & GameList(pSEQ).Title
            vvLocalFolder = pAppPath & "bak\local\" & GameList(pSEQ).Title
            vvSyncBak = pAppPath & "bak\sync\" & GameList(pSEQ).Title
            vvSaveFolder = GameList(pSEQ).SaveFolder
            ' Only the last segment of SaveFolder names the folder inside the sync and backup
            ' folders. For example, C:\Games\Foo\save is stored as ...\Foo\save.
            vvSaveFolderName = Path.GetFileName(GameList(pSEQ).SaveFolder)

            vvSaveFile(0) = GameList(pSEQ).SaveFile1
            vvSaveFile(1) = GameList(pSEQ).SaveFile2
            vvSaveFile(2) = GameList(pSEQ).SaveFile3
            vvSaveFile(3) = GameList(pSEQ).SaveFile4
            vvSaveFile(4) = GameList(pSEQ).SaveFile5

            'セーブファイル名を設定
            For vvCnt = 0 To 4
                ' Save files are stored flat under their bare file names, so the directory part of
                ' each path matters only at the game's end.
                vvSaveFileName(vvCnt) = Path.GetFileName(vvSaveFile(vvCnt))
            Next

            Select Case vvMode
                Case 0
                    '同期フォルダ→ローカル
                    'ローカルフォルダを削除
                    If Directory.Exists(vvLocalFolder) Then
                        ' Only one generation of local backup is kept: the previous bak\local copy
                        ' is deleted permanently before the current saves are moved into it.
                        My.Computer.FileSystem.DeleteDirectory(vvLocalFolder, _
                                                               FileIO.UIOption.OnlyErrorDialogs, _
                                                               FileIO.RecycleOption.DeletePermanently, _
                                                               FileIO.UICancelOption.DoNothing)
                    End If

                    'セーブデータフォルダをローカルフォルダに移動
                    If Trim(vvSaveFolder) <> "" Then
                        If Directory.Exists(vvSaveFolder) Then
                            ' The live save folder is moved, not copied, into the backup, and the
                            ' sync copy is then copied to the original path. Each non-empty save
                            ' file below gets the same move-then-copy.
                            My.Computer.FileSystem.MoveDirectory(vvSaveFolder, vvLocalFolder & "\" & _
                                                                    vvSaveFolderName, True)
                        End If

                        '同期フォルダのセーブデータフォルダをゲームの場所へコピー
                        My.Computer.FileSystem.CopyDirectory(vvSyncFolder & "\" & vvSaveFolderName, _
                                                             vvSaveFolder,
                                                             FileIO.UIOption.OnlyErrorDialogs, _
                                                             FileIO.UICancelOption.DoNothing)
                    End If

                    'セーブファイルをローカルフォルダに移動
                    For vvCnt = 0 To 4
                        If Trim(vvSaveFile(vvCnt)) <> "" Then
                            If File.Exists(vvSaveFile(vvCnt)) Then
                                ' The copy from the sync folder runs even when the game had no
                                ' live file to move aside. After the loop the local date is set to
                                ' the sync date text, so after the reload the two columns compare
                                ' equal and show black.
                                My.Computer.FileSystem.MoveFile(vvSaveFile(vvCnt), vvLocalFolder & _
                                                                "\" & vvSaveFileName(vvCnt), True)
                            End If

                            'セーブファイルを同期フォルダからゲームの場所へコピー
                            My.Computer.FileSystem.CopyFile(vvSyncFolder & "\" & vvSaveFileName(vvCnt), _
                                                            vvSaveFile(vvCnt), True)
                        End If
                    Next

                    'アップデート日を同期フォルダの状態に更新
                    GameList(pSEQ).UpDate = pItemx.SubItems(4).Text
                    'タイトル
                    pTitle = pItemx.SubItems(1).Text
                    'XMLセーブ
                    SaveXml(1)
                    'リストをクリア          
                    ClearAll()
                    'XMLを読み込み  
                    ReadXml(2)

                ' Mode 1 mirrors mode 0 in the other direction. The old bak\sync copy is deleted,
                ' the current sync copy moved into bak\sync, and the game's saves copied into the
                ' sync folder. The local date then becomes Now, and SaveXml(2) writes SyncSAV.xml
                ' with the upload time and the summed play time. Game.xml is saved only when
                ' SaveXml(2) returns True, for example not after declining its newer-version
                ' warning.
                Case 1
                    '同期フォルダ←ローカル
                    '同期フォルダのバックアップを削除
                    If Directory.Exists(vvSyncBak) Then
                        My.Computer.FileSystem.DeleteDirectory(vvSyncBak, _
                                                               FileIO.UIOption.OnlyErrorDialogs, _
                                                               FileIO.RecycleOption.DeletePermanently, _
                                                               FileIO.UICancelOption.DoNothing)
                    End If
                    '同期フォルダのセーブデータフォルダをバックアップに移動
                    If Trim(vvSaveFolder) <> "" Then
                        If Directory.Exists(vvSyncFolder & "\" & vvSaveFolderName) Then
                            'フォルダの移動
                            My.Computer.FileSystem.MoveDirectory(vvSyncFolder & "\" & _
                                                                 vvSaveFolderName, vvSyncBak & "\" & _
                                                                 vvSaveFolderName, True)
                        End If
                        'セーブデータフォルダを同期フォルダにコピー
                        My.Computer.FileSystem.CopyDirectory(vvSaveFolder, vvSyncFolder & "\" & _
                                                             vvSaveFolderName,
                                                             FileIO.UIOption.OnlyErrorDialogs, _
                                                             FileIO.UICancelOption.DoNothing)
                    End If
                    '同期フォルダのセーブファイルをバックアップに移動
                    For vvCnt = 0 To 4
                        If Trim(vvSaveFile(vvCnt)) <> "" Then
                            If File.Exists(vvSyncFolder & "\" & vvSaveFileName(vvCnt)) Then
                                'ファイルの移動
                                My.Computer.FileSystem.MoveFile(vvSyncFolder & "\" & vvSaveFileName(vvCnt), _
                                                                vvSyncBak & "\" & vvSaveFileName(vvCnt), True)
                            End If

                            'セーブファイルを同期フォルダへコピー
                            My.Computer.FileSystem.CopyFile(vvSaveFile(vvCnt), vvSyncFolder & "\" & _
                                                            vvSaveFileName(vvCnt), True)
                        End If
                    Next
                    'アップデート日を現在日時に更新
                    GameList(pSEQ).UpDate = Now.ToString
                    'タイトル
                    pTitle = pItemx.SubItems(1).Text
                    'XMLセーブ
                    If SaveXml(2) Then
                        'Gameをセーブ
                        SaveXml(1)
                    End If
                    'リストをクリア          
                    ClearAll()
                    'XMLを読み込み  
                    ReadXml(2)

                Case 3
                    '自慰モード 開始時
                    'セーブデータを置き換える前に、自慰セーブファイルがすべてあるか確認
                    For vvCnt = 0 To 4
                        ' Every needed onanism copy is checked first: the files in this loop, and
                        ' the folder just below. A missing one returns False before any live save
                        ' is renamed.
                        If Trim(vvSaveFile(vvCnt)) <> "" AndAlso Not File.Exists(vvSyncFolder & "\onanism\" & vvSaveFileName(vvCnt)) Then
                            MessageBox.Show("自慰セーブがありません", _
                                            pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return False
                        End If
                    Next
                    'セーブデータフォルダの自慰セーブをゲームの場所に上書き
                    If Trim(vvSaveFolder) <> "" Then
                        If Not Directory.Exists(vvSyncFolder & "\onanism\" & vvSaveFolderName) Then
                            MessageBox.Show("自慰セーブがありません", _
                                            pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return False
                        End If
                        'フォルダをリネーム
                        If Directory.Exists(vvSaveFolder) Then
                            ' RenameDirectory takes only a new name, so the live folder stays in
                            ' place as <name>_bak; for example ...\save becomes ...\save_bak. Mode
                            ' 4 renames it back.
                            My.Computer.FileSystem.RenameDirectory(vvSaveFolder, vvSaveFolderName & "_bak")
                        End If

                        'ゲームの場所に自慰セーブデータフォルダをコピー
                        My.Computer.FileSystem.CopyDirectory(vvSyncFolder & "\onanism\" & vvSaveFolderName, vvSaveFolder,
                                                             FileIO.UIOption.OnlyErrorDialogs, _
                                                             FileIO.UICancelOption.DoNothing)
                    End If
                    '自慰セーブファイルをゲームの場所に上書き
                    For vvCnt = 0 To 4
                        If Trim(vvSaveFile(vvCnt)) <> "" Then
                            '既存のセーブファイルをバックアップ
                            If File.Exists(vvSaveFile(vvCnt)) Then
                                ' Each live save file becomes <name>.bak in its own folder before
                                ' the onanism copy is written to the original path.
                                My.Computer.FileSystem.RenameFile(vvSaveFile(vvCnt), vvSaveFileName(vvCnt) & ".bak")
                            End If
                            My.Computer.FileSystem.CopyFile(vvSyncFolder & "\onanism\" & vvSaveFileName(vvCnt), vvSaveFile(vvCnt), True)
                        End If
                    Next

                Case 4
                    '自慰モード 終了時
                    'セーブデータフォルダのバックアップをリストア
                    If (Trim(vvSaveFolder) <> "") Then
                        ' Mode 4 undoes mode 3: the folder played in is deleted and <name>_bak is
                        ' renamed back. Nothing from the session is kept, so play in this mode
                        ' leaves the normal saves as they were at launch.
                        If Directory.Exists(vvSaveFolder) Then
                            My.Computer.FileSystem.DeleteDirectory(vvSaveFolder, _
                                                                   FileIO.UIOption.OnlyErrorDialogs, _
                                                                   FileIO.RecycleOption.DeletePermanently, _
                                                                   FileIO.UICancelOption.DoNothing)
                            My.Computer.FileSystem.RenameDirectory(vvSaveFolder & "_bak", vvSaveFolderName)
                        End If
                    End If

                    'セーブファイルのバックアップをリストア
                    For vvCnt = 0 To 4
                        If (Trim(vvSaveFile(vvCnt)) <> "") Then
                            ' The same restore for files: the played-in file is deleted and its
                            ' .bak renamed back to the original name.
                            If File.Exists(vvSaveFile(vvCnt)) Then
                                My.Computer.FileSystem.DeleteFile(vvSaveFile(vvCnt), _
                                                                  FileIO.UIOption.OnlyErrorDialogs, _
                                                                  FileIO.RecycleOption.DeletePermanently, _
                                                                  FileIO.UICancelOption.DoNothing)
                                My.Computer.FileSystem.RenameFile(vvSaveFile(vvCnt) & ".bak", vvSaveFileName(vvCnt))
                            End If
                        End If
                    Next

                Case 5
                    '自慰セーブを更新
                    'ゲームの場所のセーブデータフォルダを自慰セーブとして同期フォルダに保存
                    If Trim(vvSaveFolder) <> "" Then
                        ' The old onanism folder is deleted before copying, so files no longer in
                        ' the live folder do not linger in the stored copy.
                        If Directory.Exists(vvSyncFolder & "\onanism\" & vvSaveFolderName) Then
                            My.Computer.FileSystem.DeleteDirectory(vvSyncFolder & "\onanism\" & vvSaveFolderName, _
                                                                   FileIO.UIOption.OnlyErrorDialogs, _
                                                                   FileIO.RecycleOption.DeletePermanently, _
                                                                   FileIO.UICancelOption.DoNothing)
                        End If
                        'セーブデータフォルダを自慰セーブとしてコピー
                        My.Computer.FileSystem.CopyDirectory(vvSaveFolder, vvSyncFolder & "\onanism\" & vvSaveFolderName, _
                                                             FileIO.UIOption.OnlyErrorDialogs, _
                                                             FileIO.UICancelOption.DoNothing)
                    End If
                    'セーブファイルを自慰セーブとして同期フォルダに保存
                    For vvCnt = 0 To 4
                        If Trim(vvSaveFile(vvCnt)) <> "" Then
                            ' Same replace-then-copy for each listed save file.
                            If File.Exists(vvSyncFolder & "\onanism\" & vvSaveFileName(vvCnt)) Then
                                My.Computer.FileSystem.DeleteFile(vvSyncFolder & "\onanism\" & vvSaveFileName(vvCnt), _
                                                                  FileIO.UIOption.OnlyErrorDialogs, _
                                                                  FileIO.RecycleOption.DeletePermanently, _
                                                                  FileIO.UICancelOption.DoNothing)
                            End If
                            My.Computer.FileSystem.CopyFile(vvSaveFile(vvCnt), vvSyncFolder & "\onanism\" & vvSaveFileName(vvCnt), True)
                        End If
                    Next

            End Select

            ' Reached by every mode that runs to the end, including values with no Case.
            Return True

        Catch ex As Exception
            ' The code carries the mode, so a failed upload is logged as Error130(1).
            Dim Err As String = "Error130(" & vvMode & ")"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 入力、Clickイベント実行可否
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InitScreen() As Boolean
        Try
            Select Case pMode
                ' pMode 0, unauthenticated by the field's comment, is the only mode that shows the
                ' licence menu. Modes 0 to 3 hide the two onanism menu items, Label3 and the SEQ
                ' column. Mode 9 shows those two items and leaves Label3 and the column as they
                ' are. Any other value changes nothing.
                Case 0

                    自慰モードで実行ToolStripMenuItem.Visible = False
                    自慰セーブとして同期ToolStripMenuItem.Visible = False
                    Label3.Visible = False
                    ' Width 0 keeps SEQ invisible, and ListView_ColumnWidthChanging stops the user
                    ' from widening it.
                    ListView1.Columns(6).Width = 0
                    ライセンス認証ToolStripMenuItem.Visible = True

                Case 1
                    自慰モードで実行ToolStripMenuItem.Visible = False
                    自慰セーブとして同期ToolStripMenuItem.Visible = False
                    Label3.Visible = False
                    ListView1.Columns(6).Width = 0
                    ライセンス認証ToolStripMenuItem.Visible = False

                Case 2, 3
                    自慰モードで実行ToolStripMenuItem.Visible = False
                    自慰セーブとして同期ToolStripMenuItem.Visible = False
                    Label3.Visible = False
                    ListView1.Columns(6).Width = 0
                    ライセンス認証ToolStripMenuItem.Visible = False

                Case 9
                    自慰モードで実行ToolStripMenuItem.Visible = True
                    自慰セーブとして同期ToolStripMenuItem.Visible = True
                    ライセンス認証ToolStripMenuItem.Visible = False

            End Select
            Return True
        Catch ex As Exception
            Dim Err As String = "Error131"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' ゲーム実行
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function StartGame() As Boolean
        ' StartGame works on pSEQ, so callers set it from the row first. It returns False without
        ' starting anything when the EXE is missing.
        Try
            '実行ファイルの存在チェック
            If Not File.Exists(GameList(pSEQ).EXE) Then
                MessageBox.Show("ゲーム実行EXEが見つかりません", pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            ' UseShellExecute False starts the EXE directly. Its working directory is set to the
            ' EXE's own folder so the game finds files given by relative paths.
            Dim vvProc As Process = Process.Start(New ProcessStartInfo With {
                                 .FileName = GameList(pSEQ).EXE,
                                 .UseShellExecute = False,
                                 .WorkingDirectory = Path.GetDirectoryName(GameList(pSEQ).EXE)
                                 })
            ' EnableRaisingEvents is needed for Exited to fire. SynchronizingObject = Me runs
            ' Process_Exited on the UI thread, so it can show dialogs and change controls.
            vvProc.EnableRaisingEvents = True
            vvProc.SynchronizingObject = Me
            AddHandler vvProc.Exited, AddressOf Process_Exited

            'Gameを実行中に設定
            pPlayNow = True
            ' The stopwatch is not started here. Timer1_Tick starts it only while the game's
            ' window is in the foreground.
            Timer1.Enabled = True
            ToolStripStatusLabel1.Text = "ゲーム実行中..."

            Return True

        Catch ex As Exception
            Dim Err As String = "Error132"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Runs when the launched game ends. CopyData is called while pPlayNow is still True, so it
    ''' skips its own confirmation. It also runs before pStopwatch.Reset, so SaveXml(2) adds this
    ''' session's time. Without activation no upload is offered. In the onanism mode, CopyData(4)
    ''' restores the set-aside saves and nothing is uploaded.
    ''' </summary>
    Private Sub Process_Exited(ByVal sender As Object, ByVal e As EventArgs)
        Dim vvTrue As Boolean = True

        Dim vvMSG As String

        Try
            'プレイ時間計測停止
            pStopwatch.Stop()
            Timer1.Enabled = False

            If pSicoMode = False Then
                'プレイ後処理
                Select Case pAct
                    Case vvTrue
                        'アクティベートFLGがオンの場合
                        vvMSG = ""
                        vvMSG &= "ゲームが終了されました" & vbCrLf
                        vvMSG &= "セーブデータをアップロードしますか？" & vbCrLf & vbCrLf
                        ' Shows the foreground play time as hh:mm; for example, 1 hour 5 minutes
                        ' in front gives 01:05.
                        vvMSG &= "プレイ時間：" & pStopwatch.Elapsed.ToString("hh\:mm") & vbCrLf

                        If MessageBox.Show(vvMSG, _
                                           pProjectName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                           MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            'ローカルフォルダをアップロード
                            CopyData(1, False)
                        End If
                End Select
            Else
                CopyData(4, False)
                pSicoMode = False
            End If


            'Gameの実行中を解除
            pPlayNow = False
            ToolStripStatusLabel1.Text = String.Empty

            'プレイ時間計測リセット
            pStopwatch.Reset()

        Catch ex As Exception
            Dim Err As String = "Error133"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Widths are fixed by putting back the old width and cancelling the change, which also keeps
    ''' the SEQ column at width 0.
    ''' </summary>
    Private Sub ListView_ColumnWidthChanging(sender As Object, e As ColumnWidthChangingEventArgs) _
        Handles ListView1.ColumnWidthChanging
        Try
            'e.NewWidthにリサイズ前の幅を設定（列幅をリサイズ前の幅にすることで列のリサイズを無効にする）
            e.NewWidth = ListView1.Columns(e.ColumnIndex).Width
            'サイズ変更のキャンセル
            e.Cancel = True
        Catch ex As Exception
            Dim Err As String = "Error134"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the first-play date of the selected row from pFirstPlay. SelectedIndexChanged also
    ''' fires when the selection is cleared; SelectedItems(0) then throws, and the Catch leaves
    ''' quietly. While a game runs, Timer1_Tick owns the status label.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles ListView1.SelectedIndexChanged
        Dim vvSEQ As Integer
        Dim vvStr As String
        Try
            If pPlayNow = False Then
                vvSEQ = CInt(ListView1.SelectedItems(0).SubItems(6).Text)
                If pFirstPlay(vvSEQ) <> "" Then
                    vvStr = pFirstPlay(vvSEQ)
                Else
                    vvStr = "なし"
                End If

                ToolStripStatusLabel1.Text = "初回プレイ：" & vvStr
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Takes the first process named like the EXE without its extension and compares its main
    ''' window with the foreground window. Start on a running stopwatch and Stop on a stopped one
    ''' have no effect, so only focus changes matter. The label shows the summed foreground time,
    ''' for example 01時間05分.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        'ゲームがアクティブであるとき、時間計測
        'ゲームが非アクティブのとき、時間計測停止
        Try
            'フォアグラウンドウィンドウのハンドルを取得
            Dim hWnd As New System.IntPtr(GetForegroundWindow())
            Dim GameExeNm As String = Path.GetFileNameWithoutExtension(GameList(pSEQ).EXE)
            If Process.GetProcessesByName(GameExeNm)(0).MainWindowHandle = hWnd Then
                pStopwatch.Start()
                ToolStripStatusLabel1.Text = GameList(pSEQ).Title & "：" & pStopwatch.Elapsed.ToString("hh'時間'mm'分'")
            Else
                pStopwatch.Stop()
                ToolStripStatusLabel1.Text = GameList(pSEQ).Title & "：停止中"
            End If

        Catch ex As Exception
            Dim Err As String = "Error135"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Cancels the context menu when no row is selected, so none of its items opens without a row
    ''' to act on.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Try
            'リスト未選択時のコンテキストメニュー制御
            If ListView1.SelectedItems.Count < 1 Then
                e.Cancel = True
            End If
        Catch ex As Exception
            Dim Err As String = "Error136"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' ログ出力
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeLog(ByVal vvErrorStr As String, ByVal vvExMsgStr As String) As Boolean
        ' Appends one line per error to error.log in the program folder, in Shift_JIS, as "time -
        ' code:message". If writing the log fails, the exception text is shown and False returned.
        Try
            Dim vvNow As String = Now.ToString
            Dim sw As StreamWriter = New StreamWriter(pAppPath & "error.log", True, System.Text.Encoding.GetEncoding("shift_jis"))
            sw.WriteLine(vvNow & " - " & vvErrorStr & ":" & vvExMsgStr)
            sw.Close()
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' XMLの書き込み
    ''' </summary>
    ''' <param name="vvMode">0:Config.xml 1:Game.xml 2,3:SyncSAV.xml</param>
    ''' <remarks></remarks>
    Private Function SaveXml(ByVal vvMode As Integer) As Boolean
        '処理コントロール用
        Dim vvXMLstrm As StreamWriter = Nothing
        Dim vvXMLstrm2 As StreamWriter = Nothing
        ' vvNow is taken once, so FirstPlay and UpDate in the same SyncSAV.xml write share one
        ' timestamp.
        Dim vvNow As String = Now.ToString       'FirstPlay

        Dim vvXmlPath As String = pAppPath & XML_FIL1
        Dim vvXmlPath2 As String = pAppPath & XML_FIL2


        Try
            Select Case vvMode
                ' Each mode first copies the existing file to .bak through BakXml and then
                ' overwrites it. Mode 0 writes Config.xml, mode 1 writes Game.xml, and modes 2 and
                ' 3 write the current game's SyncSAV.xml.
                Case 0
                    'Config
                    BakXml(vvXmlPath)
                    vvXMLstrm = New StreamWriter(vvXmlPath, False, System.Text.Encoding.Default)
                    Dim vvConfig As New XmlSerializer(GetType(Config))
                    vvConfig.Serialize(vvXMLstrm, SyncSAVConf)

                Case 1
                    'ゲームリスト
                    BakXml(vvXmlPath2)
                    Dim vvGameList As New XmlSerializer(GetType(List(Of Game)))
                    Using vvXMLstrm3 As New StreamWriter(vvXmlPath2, False, System.Text.Encoding.Default)
                        vvGameList.Serialize(vvXMLstrm3, GameList)
                        vvXMLstrm3.Flush()
                    End Using

                Case 2, 3
                    ' GameUpdate is shared with ReadXml, which leaves it holding whichever
                    ' SyncSAV.xml it read last. Its fields are cleared here before being filled
                    ' for pSEQ.
                    With GameUpdate
                        .Title = String.Empty
                        .Brand = String.Empty
                        .ESID = Nothing
                        .FirstPlay = String.Empty
                        .PlayTime = String.Empty
                        .UpDate = String.Empty
                        .SSVer = Nothing
                    End With
                    Dim vvXmlPath3 As String = SyncSAVConf.SyncFolder & "\" & _
                                                GameList(pSEQ).Title & "\" & XML_FIL3

                    ' If the stored writer version is higher than this program's, the user is
                    ' asked first, with No as the default. Declining returns False without
                    ' writing. A missing file gives 0, which is never higher.
                    If pSSVer(pSEQ) > CDec(pVersion) Then
                        If MessageBox.Show("お使いのSyncSAVより新しいバージョンで同期されたデータに上書きしようとしています" & vbCrLf & _
                                           "古いバージョンから上書きすると保存されている一部の記録が消える場合があります" & vbCrLf & _
                                           "バージョンアップしてから再度同期し直すことをおすすめします" & vbCrLf & _
                                           "処理を継続しますか？" & vbCrLf, _
                            pProjectName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                            Return False
                        End If
                    End If

                    GameUpdate.Title = GameList(pSEQ).Title
                    GameUpdate.Brand = GameList(pSEQ).Brand
                    GameUpdate.ESID = GameList(pSEQ).ESID
                    ' FirstPlay is kept once set; only the first write for a game stamps it with
                    ' vvNow.
                    If Trim(pFirstPlay(pSEQ)) = "" Then
                        GameUpdate.FirstPlay = vvNow
                    Else
                        GameUpdate.FirstPlay = pFirstPlay(pSEQ)
                    End If
                    If Trim(pPlayTime(pSEQ)) <> "" Then
                        ' Play time accumulates as the stored text plus this session's stopwatch
                        ' time. For example, a stored 01:30:00 plus 00:45:00 is saved as 02:15:00.
                        ' Outside a game the stopwatch is reset, so edits and manual uploads leave
                        ' the total unchanged.
                        GameUpdate.PlayTime = (TimeSpan.Parse(pPlayTime(pSEQ)) + pStopwatch.Elapsed).ToString
                    Else
                        GameUpdate.PlayTime = pStopwatch.Elapsed.ToString
                    End If
                    Select Case vvMode
                        ' Mode 2 (an upload) stamps the upload time.
                        Case 2
                            'Updateを現在日時に
                            GameUpdate.UpDate = vvNow
                        ' Mode 3 keeps the date shown in the sync column, or leaves it blank when
                        ' that shows なし, so an edit does not count as a new upload.
                        Case 3
                            'Updateを同期日付に
                            If pItemx.SubItems(4).Text = "なし" Then
                                GameUpdate.UpDate = ""
                            Else
                                GameUpdate.UpDate = pItemx.SubItems(4).Text
                            End If
                    End Select

                    ' SSVer records this program as the last writer, for the version check on
                    ' other PCs.
                    GameUpdate.SSVer = CDec(pVersion)

                    BakXml(vvXmlPath3)
                    vvXMLstrm2 = New StreamWriter(vvXmlPath3, False, System.Text.Encoding.Default)
                    Dim vvSave As New XmlSerializer(GetType(SyncSAV))
                    vvSave.Serialize(vvXMLstrm2, GameUpdate)

            End Select

            Return True

        Catch ex As Exception
            Dim Err As String = "Error137(" & vvMode & ")"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        Finally
            ' The Finally closes the writers of modes 0, 2 and 3 even on an error or the early
            ' Return. Mode 1 closes its own writer through Using.
            If Not vvXMLstrm Is Nothing Then
                vvXMLstrm.Close()
            End If
            If Not vvXMLstrm2 Is Nothing Then
                vvXMLstrm2.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' XMLの読み込み
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReadXml(ByVal vvMode As Integer)
        ' ReadXml(0) loads Config.xml and Game.xml, ReadXml(1) loads only Config.xml, and
        ' ReadXml(2) loads only Game.xml and the rows. Callers clear the list first with ClearAll.
        Dim vvTrue As Boolean = True

        Dim vvXMLstrm As StreamReader = Nothing
        Dim vvXMLstrm2 As StreamReader = Nothing
        Dim vvMax As Integer
        Dim vvDtStr1 As String
        Dim vvSyncDt As DateTime
        Dim vvLocalDt As DateTime
        Dim vvDtColor1 As Color
        Dim vvDtColor2 As Color
        Dim vvTmpStr As String
        Dim vvTmpSpaSum As New TimeSpan
        Dim vvTitleSEQ As Integer
        Dim vvXmlPath As String = pAppPath & XML_FIL1
        Dim vvXmlPath2 As String = pAppPath & XML_FIL2

        Try
            Select Case vvMode
                Case 0, 1
                    'Config.xml
                    If File.Exists(vvXmlPath) Then
                        ' A missing Config.xml keeps the current SyncSAVConf, with its class
                        ' defaults on first run.
                        vvXMLstrm = New StreamReader(vvXmlPath, System.Text.Encoding.Default)
                        Dim vvConfig As New XmlSerializer(GetType(Config))
                        SyncSAVConf = vvConfig.Deserialize(vvXMLstrm)
                    End If

                    If Trim(SyncSAVConf.SyncFolder) = "" Then
                        Label2.Text = "未設定"
                    Else
                        Label2.Text = SyncSAVConf.SyncFolder
                    End If

                Case Else

            End Select

            Select Case vvMode
                Case 0, 2
                    If File.Exists(vvXmlPath2) Then
                        Dim vvGameList2 As New XmlSerializer(GetType(List(Of Game)))
                        ' CheckCharacters False lets the reader accept characters that XML 1.0
                        ' forbids, instead of rejecting the whole list.
                        Dim vvXsettings As New System.Xml.XmlReaderSettings() With {
                            .CheckCharacters = False
                        }
                        Using sr = New StreamReader(vvXmlPath2, System.Text.Encoding.Default)
                            Using xmlreader As Xml.XmlReader = Xml.XmlReader.Create(sr, vvXsettings)
                                GameList = vvGameList2.Deserialize(xmlreader)
                            End Using
                        End Using
                    End If


                    Select Case pAct

                        ' Without activation vvMax is min(Count - 1, 4): 7 games give vvMax 4 and
                        ' five rows, and 3 games give vvMax 2. An empty list gives vvMax -1, so
                        ' the arrays are resized empty and no rows are added.
                        Case False
                            'ゲーム数制限(Lite)
                            If GameList.Count - 1 >= 4 Then
                                vvMax = 4
                            Else
                                vvMax = GameList.Count - 1
                            End If
                        Case vvTrue
                            vvMax = GameList.Count - 1
                    End Select

                    Dim i As Integer
                    vvTmpSpaSum = Nothing

                    ' The arrays are sized vvMax + 1, so indexes 0 to vvMax line up with the SEQ
                    ' of each row.
                    ReDim pPlayTime(vvMax)
                    ReDim pFirstPlay(vvMax)
                    ReDim pSSVer(vvMax)

                    For i = 0 To vvMax

                        ' The icon bytes are decoded as a bitmap, and the ImageList scales it to
                        ' the 32x32 size set on the field.
                        Dim vvStream As New IO.MemoryStream(GameList(i).Icon)
                        Dim vvBitmap As New Bitmap(vvStream)
                        vvStream.Close()
                        'ImageListオブジェクトに追加（この中で自動的にサイズ合わせを行ってくれる）
                        ImgList.Images.Add(vvBitmap)

                        'Itemを作成する
                        'サブアイテムにも行の書式が適用されるようにする
                        Dim vvItem As New ListViewItem(String.Empty, ImgList.Images.Count - 1) With {
                                .UseItemStyleForSubItems = False
                        }
                        '次に、subitemを作成する際に必要となるフォントオブジェクトを作成する
                        Dim vvItmFontStyle As FontStyle = vvItem.Font.Style Or FontStyle.Regular
                        ' UseItemStyleForSubItems False lets subitems 4 and 5 carry their own
                        ' colours. This font, a copy of the row font, is passed along with those
                        ' colours.
                        Dim vvItmFont As New Font(vvItem.Font.Name, vvItem.Font.Size, vvItmFontStyle)
                        vvItem.SubItems.Add(GameList(i).Title) 'タイトル

                        vvItem.SubItems.Add(GameList(i).Brand) 'ブランド
                        '同期フォルダ内のXMLからプレイ時間と最終同期日、最初のプレイ日を取得
                        Dim vvXmlPath3 As String = SyncSAVConf.SyncFolder & "\" & _
                                                GameList(i).Title & "\" & XML_FIL3

                        ' Stats come from the game's SyncSAV.xml. Without that file, play time,
                        ' first play and sync date all show なし and pSSVer is 0.
                        If File.Exists(vvXmlPath3) Then
                            vvXMLstrm2 = New StreamReader(vvXmlPath3, System.Text.Encoding.Default)
                            Dim vvSyncXml As New XmlSerializer(GetType(SyncSAV))
                            ' The reader is closed per game right after reading. vvXMLstrm2 keeps
                            ' the last one, which the Finally closes again.
                            GameUpdate = vvSyncXml.Deserialize(vvXMLstrm2)
                            If vvXMLstrm2 IsNot Nothing Then
                                vvXMLstrm2.Close()
                            End If

                            pPlayTime(i) = GameUpdate.PlayTime
                            pFirstPlay(i) = GameUpdate.FirstPlay
                            pSSVer(i) = GameUpdate.SSVer

                            If pPlayTime(i) <> "" Then
                                ' Times under a day use hh時間mm分 and longer ones dd日hh時間mm分; for
                                ' example, 1.02:05:00 shows as 01日02時間05分. Each time is also added
                                ' to vvTmpSpaSum for the status-bar total.
                                If TimeSpan.Parse(pPlayTime(i)).Days = 0 Then
                                    vvTmpStr = TimeSpan.Parse(pPlayTime(i)).ToString("hh'時間'mm'分'")
                                Else
                                    vvTmpStr = TimeSpan.Parse(pPlayTime(i)).ToString("dd'日'hh'時間'mm'分'")
                                End If
                                vvTmpSpaSum += TimeSpan.Parse(pPlayTime(i))
                            Else
                                vvTmpStr = "なし"
                            End If

                            If GameUpdate.UpDate <> "" Then
                                vvDtStr1 = GameUpdate.UpDate
                                ' The sync date is shown as stored, and parsed only for the colour
                                ' test. An absent date stays DateTime Nothing, which is MinValue.
                                vvSyncDt = DateTime.Parse(GameUpdate.UpDate)
                            Else
                                vvDtStr1 = "なし"
                                vvSyncDt = Nothing
                            End If
                        Else
                            pPlayTime(i) = ""
                            vvTmpStr = "なし"
                            pFirstPlay(i) = ""
                            pSSVer(i) = Nothing
                            vvDtStr1 = "なし"
                            vvSyncDt = Nothing
                        End If

                        If GameList(i).UpDate <> "" Then
                            vvLocalDt = DateTime.Parse(GameList(i).UpDate.ToString)
                        Else
                            vvLocalDt = Nothing
                        End If

                        ' The newer side is coloured red. A sync date later than the local date
                        ' turns column 4 red, which is the same test the launch path uses to offer
                        ' a download. A later local date turns column 5 red. Equal dates,
                        ' including both missing, stay black.
                        If DateTime.Compare(vvSyncDt, vvLocalDt) > 0 Then
                            vvDtColor1 = Color.Red
                            vvDtColor2 = Color.Black
                        ElseIf DateTime.Compare(vvSyncDt, vvLocalDt) < 0 Then
                            vvDtColor1 = Color.Black
                            vvDtColor2 = Color.Red
                        Else
                            vvDtColor1 = Color.Black
                            vvDtColor2 = Color.Black
                        End If

                        ' Subitems are added in column order: play time (3), sync date (4), local
                        ' date (5), and SEQ (6) as i. A row with no local date gets a plain なし
                        ' without colour.
                        vvItem.SubItems.Add(vvTmpStr)

                        vvItem.SubItems.Add(vvDtStr1, vvDtColor1, Color.White, vvItmFont) '前回同期
                        If Trim(GameList(i).UpDate) <> "" Then
                            vvItem.SubItems.Add(GameList(i).UpDate, vvDtColor2, Color.White, vvItmFont)
                        Else
                            vvItem.SubItems.Add("なし")
                        End If
                        vvItem.SubItems.Add(i) 'SEQ

                        ListView1.Items.Add(vvItem)
                    Next

                    'プレイ時間の集計
                    If vvTmpSpaSum.Days = 0 Then
                        ' The total uses the same day-aware format as the per-game times.
                        ToolStripStatusLabel2.Text = "プレイ時間合計：" & vvTmpSpaSum.ToString("hh'時間'mm'分'")
                    Else
                        ToolStripStatusLabel2.Text = "プレイ時間合計：" & vvTmpSpaSum.ToString("dd'日'hh'時間'mm'分'")
                    End If
                    'ゲーム数
                    ToolStripStatusLabel3.Text = "ゲーム数：" & CStr(vvMax + 1)

                    ' After a sync, pTitle names the game just handled, and its row is selected
                    ' again and scrolled into view. If no row matches, row 0 is selected.
                    If Trim(pTitle) <> "" Then
                        '更新の場合
                        vvTitleSEQ = 0
                        For vvItemCnt = 0 To vvMax
                            If ListView1.Items(vvItemCnt).SubItems(1).Text = pTitle Then
                                vvTitleSEQ = vvItemCnt
                                Exit For
                            End If
                        Next vvItemCnt

                        ListView1.Items(vvTitleSEQ).Selected = True
                        ListView1.Items(vvTitleSEQ).Focused = True
                        ListView1.EnsureVisible(vvTitleSEQ)
                    End If
            End Select

        Catch ex As Exception
            Dim Err As String = "Error138(" & vvMode & ")"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Closes the Config reader and the last SyncSAV reader, even when building the rows
            ' fails partway.
            If Not vvXMLstrm Is Nothing Then
                vvXMLstrm.Close()
            End If
            If Not vvXMLstrm2 Is Nothing Then
                vvXMLstrm2.Close()
            End If
        End Try
    End Sub

#Region "■共通関数"
    ''' <summary>
    ''' XMLのバックアップ作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function BakXml(ByVal vvXmlPath As String) As Boolean

        Try
            ' Keeps a single .bak beside the file, overwritten on each save. With no file yet, as
            ' on a first save, it returns False without an error, and callers ignore the result.
            If Not File.Exists(vvXmlPath) Then
                Return False
            End If
            My.Computer.FileSystem.CopyFile(vvXmlPath,
                                           vvXmlPath & ".bak",
                                           True)
            Return True
        Catch ex As Exception
            Dim Err As String = "Error142"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
#End Region


#Region "■ライセンス関連"
    ''' <summary>
    ''' ライセンス認証
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckActivate() As Boolean
        Dim vvMsgStr As String

        Try
            ' The stored licence is trimmed and decrypted. obj.ActKey turns it into pMode, and
            ' obj.ActFlg(pMode) gives the activation flag stored in pAct. An empty licence
            ' decrypts to empty text before reaching ActKey.
            pMode = obj.ActKey(Decrypt(Trim(SyncSAVConf.Licence)))
            Return obj.ActFlg(pMode)
        Catch ex As Exception
            Dim Err As String = "Error139"
            MakeLog(Err, ex.Message.ToString)
            vvMsgStr = ex.Message.ToString

            MessageBox.Show(vvMsgStr, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' 文字列の暗号化（AES）
    ''' </summary>
    ''' <param name="text">暗号化する文字列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Encrypt(ByVal text As String) As String
        Try
            ' AES-128 in CBC mode with PKCS7 padding. The text is encoded as UTF-16
            ' (Encoding.Unicode), encrypted in one TransformFinalBlock and returned as Base64.
            ' Decrypt must use the same key, IV and encodings. On error the result is an empty
            ' string.
            Dim oAES As New AesCryptoServiceProvider
            oAES.BlockSize = 128
            oAES.KeySize = 128
            oAES.IV = System.Text.Encoding.UTF8.GetBytes(AesIV)
            oAES.Key = System.Text.Encoding.UTF8.GetBytes(AesKey)
            oAES.Mode = System.Security.Cryptography.CipherMode.CBC
            oAES.Padding = System.Security.Cryptography.PaddingMode.PKCS7
            Dim src() As Byte = System.Text.Encoding.Unicode.GetBytes(text)
            ' 暗号化する
            Using encryptor As ICryptoTransform = oAES.CreateEncryptor()
                Dim dest() As Byte = encryptor.TransformFinalBlock(src, 0, src.Length)
                ' バイト型配列からBase64形式の文字列に変換
                Return Convert.ToBase64String(dest)
            End Using
        Catch ex As Exception
            Dim Err As String = "Error140"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' 文字列の復号化（AES）
    ''' </summary>
    ''' <param name="text">復号化する文字列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Decrypt(ByVal text As String) As String
        Try
            Dim oAES As New AesCryptoServiceProvider
            oAES.BlockSize = 128
            oAES.KeySize = 128
            oAES.IV = System.Text.Encoding.UTF8.GetBytes(AesIV)
            oAES.Key = System.Text.Encoding.UTF8.GetBytes(AesKey)
            oAES.Mode = System.Security.Cryptography.CipherMode.CBC
            oAES.Padding = System.Security.Cryptography.PaddingMode.PKCS7
            ' Text that is not valid Base64 throws here. A wrong key or bad padding throws in
            ' TransformFinalBlock. Both land in the Catch, which logs Error141 and returns an
            ' empty string.
            Dim src() As Byte = System.Convert.FromBase64String(text)
            ' 未登録のライセンス（空文字）は空文字のまま（Monoは空データの復号で例外を出す）
            If src.Length = 0 Then Return ""
            ' 復号化する
            Using decryptor As ICryptoTransform = oAES.CreateDecryptor()
                Dim dest() As Byte = decryptor.TransformFinalBlock(src, 0, src.Length)
                ' バイト型配列から文字列に変換
                Return System.Text.Encoding.Unicode.GetString(dest)
            End Using
        Catch ex As Exception
            Dim Err As String = "Error141"
            MakeLog(Err, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        End Try
    End Function
#End Region

End Class
