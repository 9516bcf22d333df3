''' <summary>
''' SyncSAV's main window and its dialogs, as the program joins them.
''' </summary>
Public Class MainTests
    Inherits SyncSAVFixture

    <Fact>
    Public Sub StartListsTheGamesAsConfigured()
        ' With SortColumn 2 and SortOrder 1, the list is expected to sort by brand, the second
        ' sub-item, in descending order, so GameB comes before GameA.
        m_Config.Element("SortColumn").Value = "2"
        m_Config.Element("SortOrder").Value = "1"
        Start()
        Ui.Run(Sub()
                   Assert.Equal("SyncSAV 未認証", m_Main.Text)
                   ' Each row is expected to read title, brand, play time in hours and minutes,
                   ' the sync copy's date, and then the local date from Game.xml. GameB has no
                   ' SyncSAV.xml, so its last three columns show the placeholder text.
                   Assert.Equal({"GameB|BrandB|なし|なし|なし", "GameA|BrandA|01時間30分|2026/12/05 10:00:00|2026/12/01 10:00:00"}, Rows())
                   Dim vvItem As ListViewItem = Ctl("ListView1").Items(1)
                   ' GameA's sync copy carries a later date than its local entry, so the sync-date
                   ' sub-item is expected in red and the local-date sub-item in black.
                   Assert.Equal({Drawing.Color.Red, Drawing.Color.Black}, {vvItem.SubItems(4).ForeColor, vvItem.SubItems(5).ForeColor})
                   ' The total equals GameA's play time alone, because GameB has no sync data to
                   ' add.
                   Assert.Equal("プレイ時間合計：01時間30分", Ctl("ToolStripStatusLabel2").Text)
                   Assert.Equal("ゲーム数：2", Ctl("ToolStripStatusLabel3").Text)
                   Assert.Equal(m_Sync, Ctl("Label2").Text)
                   ' The window position is expected to come from LocationX and LocationY in
                   ' Config.xml.
                   Assert.Equal(New Drawing.Point(120, 80), m_Main.Location)
                   SelectRow("GameA")
                   ' The first-play time comes from FirstPlay in the selected game's SyncSAV.xml.
                   ' GameB has no such file, so it shows the placeholder.
                   Assert.Equal("初回プレイ：2026/11/01 09:00:00", Ctl("ToolStripStatusLabel1").Text)
                   SelectRow("GameB")
                   Assert.Equal("初回プレイ：なし", Ctl("ToolStripStatusLabel1").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub UnlicensedListsAndAddsAtMostFiveGames()
        ' Together with the fixture's GameA and GameB, this makes six registered games. Without a
        ' licence, one more than the limit is present, so both the list and the add command have
        ' to enforce it.
        For i As Integer = 3 To 6
            AddGame("Game" & i, "")
        Next
        Start()
        Ui.Run(Sub()
                   Assert.Equal(5, Rows().Count)
                   Assert.Equal("ゲーム数：5", Ctl("ToolStripStatusLabel3").Text)
                   ClickMenu("ゲームの追加ToolStripMenuItem")
                   ' Adding is expected to be refused with the five-game limit message and nothing
                   ' else.
                   Assert.Equal({"Lite版のゲーム登録数は5件までです"}, Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub SecondCopyIsRefused()
        ' The files are saved directly instead of through Start, because separate child processes
        ' read them from m_App.
        m_Config.Save(m_App & "Config.xml")
        m_Games.Save(m_App & "Game.xml")
        ' The "main" job prints "shown" once the window is up. Reading that line first makes sure
        ' the first copy is running before the second starts.
        Using vvFirst As Process = StartChild("main", m_App)
            Try
                Assert.Equal("shown", vvFirst.StandardOutput.ReadLine())
                Using vvSecond As Process = StartChild("main", m_App)
                    ' The second copy is expected to exit on its own within 30 seconds. The only
                    ' output it should print is the refusal message from its message box.
                    Assert.True(vvSecond.WaitForExit(30000))
                    Assert.Equal("多重起動はできません", vvSecond.StandardOutput.ReadToEnd().Trim())
                End Using
            Finally
                ' Given only a folder argument, the "main" job never closes its window, so the
                ' first copy must be killed.
                vvFirst.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SyncFolderSettingMakesASyncSAVFolder()
        Start()
        Dim vvRoot As String = NewFolder()
        Ui.Run(Sub()
                   ' The queued handler answers the folder picker with vvRoot, and the Yes answers
                   ' the confirmation that follows.
                   Dialogs.Enqueue(PickFolder(vvRoot))
                   Answers.Enqueue(DialogResult.Yes)
                   ClickMenu("同期フォルダ設定ToolStripMenuItem")
                   ' Picking a plain folder is expected to create a SyncSAV subfolder inside it.
                   ' That subfolder is then saved to Config.xml and shown in Label2.
                   Assert.True(Directory.Exists(Path.Combine(vvRoot, "SyncSAV")))
                   Assert.Equal(vvRoot & "\SyncSAV", SavedConfig().Element("SyncFolder").Value)
                   Assert.Equal(vvRoot & "\SyncSAV", Ctl("Label2").Text)
                   Dialogs.Enqueue(PickFolder(m_Sync))
                   Answers.Enqueue(DialogResult.Yes)
                   ClickMenu("同期フォルダ設定ToolStripMenuItem")
                   ' Picking a folder that already ends in SyncSAV is expected to be stored as it
                   ' is, with no second SyncSAV folder nested inside.
                   Assert.Equal(m_Sync, SavedConfig().Element("SyncFolder").Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub AddIsRefusedWithoutSyncFolder()
        ' Without a SyncFolder element, no sync folder is configured, so adding must stop before
        ' the settings dialog opens.
        m_Config.Element("SyncFolder").Remove()
        Start()
        Ui.Run(Sub()
                   ClickMenu("ゲームの追加ToolStripMenuItem")
                   Assert.Equal({"同期フォルダが設定されていません"}, Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub AddGameThroughSettings()
        Start()
        Ui.Run(Sub()
                   Dialogs.Enqueue(Sub(vvSetting As Object)
                                       Member(vvSetting, "TextBox1").Text = "GameC"
                                       Member(vvSetting, "TextBox2").Text = "BrandC"
                                       Member(vvSetting, "TextBox3").Text = m_Exe
                                       Member(vvSetting, "TextBox4").Text = Path.Combine(m_Local, "SaveData")
                                       ' Button4 accepts the dialog. ESID is left blank here and
                                       ' is expected to be saved as 0.
                                       Press(vvSetting, "Button4")
                                   End Sub)
                   ClickMenu("ゲームの追加ToolStripMenuItem")
                   Dim vvGame As XElement = SavedGame("GameC")
                   Assert.Equal({"BrandC", "0", Path.Combine(m_Local, "SaveData")}, {vvGame.Element("Brand").Value, vvGame.Element("ESID").Value, vvGame.Element("SaveFolder").Value})
                   ' The icon is stored in Game.xml as Base64 text, which must decode to data that
                   ' is not empty.
                   Assert.NotEmpty(Convert.FromBase64String(vvGame.Element("Icon").Value))
                   Assert.Contains("GameC|BrandC|なし|なし|なし", Rows())
                   ' Adding a game is expected to create its folder in the sync folder, named by
                   ' the title.
                   Assert.True(Directory.Exists(Path.Combine(m_Sync, "GameC")))
               End Sub)
    End Sub

    <Fact>
    Public Sub SettingsRefuseABlankTitleOrAMissingExe()
        Start()
        Ui.Run(Sub()
                   Dialogs.Enqueue(Sub(vvSetting As Object)
                                       Member(vvSetting, "TextBox3").Text = m_Exe
                                       ' The first press has a blank title. The second has a title
                                       ' but an EXE path that does not exist. Each press should
                                       ' give one message, and Button5 then leaves without saving.
                                       Press(vvSetting, "Button4")
                                       Member(vvSetting, "TextBox1").Text = "GameC"
                                       Member(vvSetting, "TextBox3").Text = Path.Combine(m_Local, "none.exe")
                                       Press(vvSetting, "Button4")
                                       Press(vvSetting, "Button5")
                                   End Sub)
                   ClickMenu("ゲームの追加ToolStripMenuItem")
                   Assert.Equal({"タイトルが入力されていません", "ゲーム実行EXEが見つかりません"}, Messages)
                   Assert.Null(SavedGame("GameC"))
               End Sub)
    End Sub

    <Fact>
    Public Sub EditGameKeepsItsDateAndRewritesSyncXml()
        Start()
        Dim vvShown As String = ""
        Ui.Run(Sub()
                   Dialogs.Enqueue(Sub(vvSetting As Object)
                                       ' Captures what the dialog opened with, to check that it
                                       ' was filled from the selected game.
                                       vvShown = Member(vvSetting, "TextBox1").Text & "|" & Member(vvSetting, "TextBox3").Text
                                       Member(vvSetting, "TextBox2").Text = "BrandX"
                                       Press(vvSetting, "Button4")
                                   End Sub)
                   SelectRow("GameA")
                   ClickMenu("修正ToolStripMenuItem")
                   Assert.Equal("GameA|" & m_Exe, vvShown)
                   ' Editing the brand saves it to Game.xml but keeps the game's local date
                   ' unchanged.
                   Assert.Equal({"BrandX", "2026/12/01 10:00:00"}, {SavedGame("GameA").Element("Brand").Value, SavedGame("GameA").Element("UpDate").Value})
                   ' SyncSAV.xml is rewritten with the new brand but keeps its own, later date.
                   Assert.Equal({"BrandX", "2026/12/05 10:00:00"}, {SyncXml("GameA").Element("Brand").Value, SyncXml("GameA").Element("UpDate").Value})
                   Assert.Contains("GameA|BrandX|01時間30分|2026/12/05 10:00:00|2026/12/01 10:00:00", Rows())
               End Sub)
    End Sub

    <Fact>
    Public Sub RenameMovesTheSyncFolderWithTheSaves()
        Start()
        Ui.Run(Sub()
                   Dialogs.Enqueue(Sub(vvSetting As Object)
                                       Member(vvSetting, "TextBox1").Text = "GameA2"
                                       Press(vvSetting, "Button4")
                                   End Sub)
                   SelectRow("GameA")
                   ClickMenu("修正ToolStripMenuItem")
                   ' Renaming is expected to move the sync folder to the new title, taking the
                   ' saves and SyncSAV.xml with it.
                   Assert.False(Directory.Exists(Path.Combine(m_Sync, "GameA")))
                   Assert.Equal({"sync", "01:30:00", "2026/12/05 10:00:00"}, {Text(m_Sync, "GameA2", "SaveData", "s.dat"), SyncXml("GameA2").Element("PlayTime").Value, SyncXml("GameA2").Element("UpDate").Value})
                   Assert.Contains("GameA2|BrandA|01時間30分|2026/12/05 10:00:00|2026/12/01 10:00:00", Rows())
                   SelectRow("GameA2")
                   Answers.Enqueue(DialogResult.Yes)
                   ' Downloading under the new title restores the sync contents into the local
                   ' paths. This shows that the moved folder is the one now in use.
                   ClickMenu("同期ローカルToolStripMenuItem")
                   Assert.Equal({"sync", "sync1"}, {Text(m_Local, "SaveData", "s.dat"), Text(m_Local, "1.sav")})
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAndRefreshFollowGameXml()
        Start()
        Ui.Run(Sub()
                   SelectRow("GameB")
                   Answers.Enqueue(DialogResult.Yes)
                   ClickMenu("削除ToolStripMenuItem")
                   Assert.Null(SavedGame("GameB"))
                   Assert.Equal(1, Rows().Count)
                   ' Game.xml is rewritten with the fixture's original two games behind the
                   ' window's back. The refresh must reread the file, so two rows are expected
                   ' again.
                   m_Games.Save(m_App & "Game.xml")
                   ClickMenu("最新の情報に更新ToolStripMenuItem")
                   Assert.Equal(2, Rows().Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub SettingsFillFromSyncFolderGamesAndProcesses()
        ' GameZ exists only in the sync folder. Its SyncSAV.xml has an empty date and the brand
        ' BrandZ.
        WriteSyncXml("GameZ", "", 1.12D, "BrandZ")
        Start()
        Dim vvListed As New List(Of String)
        Dim vvFilled As String = ""
        ' A real running process gives the process dialog something to select by its id.
        Using vvProgram As Process = Process.Start("sleep", "30")
            Ui.Run(Sub()
                       Dialogs.Enqueue(Sub(vvSetting As Object)
                                           ' Button1 opens the title picker and Button3 opens the
                                           ' process picker. The handlers queued after this one
                                           ' answer those two dialogs in that order.
                                           Press(vvSetting, "Button1")
                                           Press(vvSetting, "Button3")
                                           ' TextBox5 is expected to receive GameZ's ESID from its
                                           ' SyncSAV.xml, and TextBox3 the selected process's
                                           ' executable path.
                                           vvFilled = String.Join("|", Member(vvSetting, "TextBox1").Text, Member(vvSetting, "TextBox2").Text, Member(vvSetting, "TextBox5").Text, Member(vvSetting, "TextBox3").Text)
                                           ' Button5 leaves the settings dialog, so nothing from
                                           ' this test is saved.
                                           Press(vvSetting, "Button5")
                                       End Sub)
                       Dialogs.Enqueue(Sub(vvInput As Object)
                                           ' Pressing Button1 with nothing selected is expected to
                                           ' give the only message this test checks.
                                           Press(vvInput, "Button1")
                                           ' Only GameZ is expected in the list. GameA's sync
                                           ' folder also holds a SyncSAV.xml, but GameA is already
                                           ' registered.
                                           For Each vvItem As ListViewItem In Member(vvInput, "ListView1").Items
                                               vvListed.Add(vvItem.Text)
                                           Next
                                           Member(vvInput, "ListView1").Items(0).Selected = True
                                           Press(vvInput, "Button1")
                                       End Sub)
                       Dialogs.Enqueue(Sub(vvProcess As Object)
                                           For Each vvItem As ListViewItem In Member(vvProcess, "ListView1").Items
                                               ' Processes are listed with their id as the row
                                               ' text, so the row matching the sleep process's id
                                               ' is the one selected.
                                               vvItem.Selected = (vvItem.Text = CStr(vvProgram.Id))
                                           Next
                                           Press(vvProcess, "Button1")
                                       End Sub)
                       ClickMenu("ゲームの追加ToolStripMenuItem")
                       Assert.Equal({"タイトルが選択されていません"}, Messages)
                   End Sub)
            vvProgram.Kill()
        End Using
        Assert.Equal({"GameZ"}, vvListed)
        ' The executable may resolve to /usr/bin/sleep or /bin/sleep, so both forms are reduced to
        ' /bin/ before comparing.
        Assert.Equal("GameZ|BrandZ|77|/bin/sleep", vvFilled.Replace("/usr/bin/", "/bin/"))
    End Sub

    <Fact>
    Public Sub UploadCopiesSavesAndKeepsTheReplacedSyncCopy()
        ' A stale backup with an extra file lets the test check that the backup folder is replaced
        ' as a whole, not merged.
        Directory.CreateDirectory(m_App & "bak/sync/GameA")
        File.WriteAllText(m_App & "bak/sync/GameA/old.txt", "")
        Start()
        Ui.Run(Sub()
                   SelectRow("GameA")
                   Answers.Enqueue(DialogResult.Yes)
                   ClickMenu("ローカルフォルダ同期フォルダToolStripMenuItem")
                   ' After uploading, the sync folder holds the local contents. The sync copy it
                   ' replaced is moved to bak/sync/GameA.
                   Assert.Equal({"local", "local1"}, {Text(m_Sync, "GameA", "SaveData", "s.dat"), Text(m_Sync, "GameA", "1.sav")})
                   Assert.Equal({"sync", "sync1"}, {Text(m_App & "bak/sync/GameA/SaveData/s.dat"), Text(m_App & "bak/sync/GameA/1.sav")})
                   Assert.False(File.Exists(m_App & "bak/sync/GameA/old.txt"))
                   Dim vvSync As XElement = SyncXml("GameA")
                   ' FirstPlay and PlayTime are expected to carry over from the previous
                   ' SyncSAV.xml. SSVer is expected to become 1.12, the same version that the
                   ' version dialog shows.
                   Assert.Equal({"2026/11/01 09:00:00", "01:30:00", "1.12"}, {"FirstPlay", "PlayTime", "SSVer"}.Select(Function(n) vvSync.Element(n).Value))
                   Assert.InRange(DateTime.Parse(vvSync.Element("UpDate").Value), Now.AddMinutes(-1), Now)
                   ' The Japanese form, which other PCs parse and the list sorts as text
                   Assert.Matches("^\d{4}/\d{2}/\d{2} \d{1,2}:\d{2}:\d{2}$", vvSync.Element("UpDate").Value)
                   ' Game.xml's date for the game is expected to match the new sync date exactly,
                   ' as text.
                   Assert.Equal(vvSync.Element("UpDate").Value, SavedGame("GameA").Element("UpDate").Value)
                   File.WriteAllText(Path.Combine(m_Local, "1.sav"), "local2")
                   SelectRow("GameA")
                   Answers.Enqueue(DialogResult.Yes)
                   ' This second menu item is expected to upload as well, so the changed local
                   ' file reaches the sync folder.
                   ClickMenu("ローカル同期ToolStripMenuItem")
                   Assert.Equal("local2", Text(m_Sync, "GameA", "1.sav"))
               End Sub)
    End Sub

    <Fact>
    Public Sub UploadWarnsBeforeOverwritingANewerVersionsData()
        ' The sync copy records SSVer 9.5, higher than the 1.12 this program writes.
        WriteSyncXml("GameA", "2026/12/05 10:00:00", 9.5D)
        Start()
        Ui.Run(Sub()
                   SelectRow("GameA")
                   Answers.Enqueue(DialogResult.Yes)
                   ' The first answer confirms the upload. The second declines the warning about
                   ' the newer version, which is why Messages(1) holds that warning.
                   Answers.Enqueue(DialogResult.No)
                   ClickMenu("ローカルフォルダ同期フォルダToolStripMenuItem")
                   Assert.StartsWith("お使いのSyncSAVより新しいバージョンで同期されたデータ", Messages(1))
                   ' Declining the warning is expected to leave both SyncSAV.xml and Game.xml as
                   ' they were.
                   Assert.Equal("9.5", SyncXml("GameA").Element("SSVer").Value)
                   Assert.Equal("2026/12/01 10:00:00", SavedGame("GameA").Element("UpDate").Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub DownloadPutsTheSyncCopyInPlace()
        Start()
        Ui.Run(Sub()
                   SelectRow("GameB")
                   ' GameB has no sync data, so the download stops with a message before asking
                   ' for confirmation.
                   ClickMenu("同期フォルダローカルフォルダToolStripMenuItem")
                   Assert.Equal({"同期フォルダにセーブデータがありません"}, Messages)
                   SelectRow("GameA")
                   Answers.Enqueue(DialogResult.Yes)
                   ClickMenu("同期ローカルToolStripMenuItem")
                   Assert.Equal({"sync", "sync1"}, {Text(m_Local, "SaveData", "s.dat"), Text(m_Local, "1.sav")})
                   ' Downloading replaces the local saves with the sync copy. The old local files
                   ' are moved to bak/local/GameA.
                   Assert.Equal({"local", "local1"}, {Text(m_App & "bak/local/GameA/SaveData/s.dat"), Text(m_App & "bak/local/GameA/1.sav")})
                   ' After a download, the local date takes the sync copy's date.
                   Assert.Equal("2026/12/05 10:00:00", SavedGame("GameA").Element("UpDate").Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub ShortcutIsWrittenToTheDesktop()
        Dim vvDesktop As String = NewFolder()
        ' XDG_DESKTOP_DIR points the desktop to a fresh folder, so the shortcut lands where the
        ' test can read it.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", vvDesktop)
        Start()
        Ui.Run(Sub()
                   SelectRow("GameA")
                   ClickMenu("ショートカットの作成ToolStripMenuItem")
                   Assert.Empty(Messages)
                   Dim vvLines As String() = File.ReadAllLines(Path.Combine(vvDesktop, "GameA (SyncSAV).lnk"))
                   Assert.Contains("TargetPath=" & Application.ExecutablePath, vvLines)
                   ' The shortcut is read as lines of Key=Value text. It is expected to start this
                   ' program with the game's title as its argument.
                   Assert.Contains("Arguments=GameA", vvLines)
               End Sub)
    End Sub

    <Fact>
    Public Sub LicenceKeyIsRefusedAndCleared()
        Start()
        Dim vvStored As String = ""
        Ui.Run(Sub()
                   Dialogs.Enqueue(Sub(vvActivate As Object)
                                       ' The first press has an empty key. The second press sends
                                       ' a key that is expected to fail authentication.
                                       Press(vvActivate, "Button1")
                                       Member(vvActivate, "TextBox1").Text = "KEY-1234"
                                       Press(vvActivate, "Button1")
                                       vvStored = m_Main.SyncSAVConf.Licence
                                   End Sub)
                   ClickMenu("ライセンス認証ToolStripMenuItem")
                   Assert.Equal({"ライセンスキーが入力されていません", "ライセンス認証に失敗しました"}, Messages)
                   ' In memory, the licence is held in encrypted form that decrypts back to the
                   ' key entered. Config.xml's Licence stays empty after the failure.
                   Assert.Equal("KEY-1234", m_Main.Decrypt(vvStored))
                   Assert.NotEqual("KEY-1234", vvStored)
                   Assert.Equal("", SavedConfig().Element("Licence").Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub VersionDialogShowsTheVersionAndKeepsTheUpdateChoice()
        Start()
        Dim vvShown As String = ""
        Ui.Run(Sub()
                   Dialogs.Enqueue(Sub(vvVersion As Object)
                                       vvShown = Member(vvVersion, "Label2").Text & "|" & Member(vvVersion, "Label4").Text
                                       Member(vvVersion, "CheckBox1").Checked = True
                                       Press(vvVersion, "Button1")
                                   End Sub)
                   ClickMenu("バージョン情報ToolStripMenuItem")
                   ' The dialog is expected to show the program version and, with no licence, the
                   ' unlicensed state with the number 0.
                   Assert.Equal("SyncSAV Version 1.12|Licence : 未認証 (0)", vvShown)
                   ' Checking the box and pressing Button1 is expected to save the choice to
                   ' Config.xml as lowercase "true".
                   Assert.Equal("true", SavedConfig().Element("UpdateChk").Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub ColumnClickSortsAndASecondClickReverses()
        Start()
        Ui.Run(Sub()
                   Dim vvList As ListView = Ctl("ListView1")
                   ' OnColumnClick is called directly to raise ColumnClick. Column 2 is the brand,
                   ' and the fixture's config sorts by column 1, so this first click sorts
                   ' ascending.
                   CallMember(vvList, "OnColumnClick", New ColumnClickEventArgs(2))
                   Assert.Equal({"GameA", "GameB"}, Rows().Select(Function(r) r.Split("|"c)(0)))
                   Assert.Equal({"2", "0"}, {SavedConfig().Element("SortColumn").Value, SavedConfig().Element("SortOrder").Value})
                   ' Clicking the same column again reverses the order. Each click saves the
                   ' column and the order to Config.xml.
                   CallMember(vvList, "OnColumnClick", New ColumnClickEventArgs(2))
                   Assert.Equal({"GameB", "GameA"}, Rows().Select(Function(r) r.Split("|"c)(0)))
                   Assert.Equal({"2", "1"}, {SavedConfig().Element("SortColumn").Value, SavedConfig().Element("SortOrder").Value})
               End Sub)
    End Sub

    <Fact>
    Public Sub ExitKeepsTheWindowPosition()
        Start()
        Ui.Run(Sub()
                   m_Main.Location = New Drawing.Point(200, 150)
                   ' Exiting either disposes or hides the window. In both cases the moved position
                   ' must already be in Config.xml.
                   ClickMenu("終了ToolStripMenuItem")
                   Assert.True(m_Main.IsDisposed OrElse Not m_Main.Visible)
                   Assert.Equal({"200", "150"}, {SavedConfig().Element("LocationX").Value, SavedConfig().Element("LocationY").Value})
               End Sub)
    End Sub

    <Fact>
    Public Sub ErrorsAreAppendedToErrorLog()
        Start()
        Ui.Run(Sub()
                   ' With no row selected, each click is expected to add one Error108 line. Two
                   ' clicks giving two lines shows that error.log is appended to, not overwritten.
                   ClickMenu("ゲームフォルダーを開くToolStripMenuItem")
                   ClickMenu("ゲームフォルダーを開くToolStripMenuItem")
                   Assert.Equal(2, File.ReadAllLines(m_App & "error.log").Count(Function(l) l.Contains(" - Error108:")))
               End Sub)
    End Sub

    <Fact>
    Public Sub EncryptAndDecryptRoundTrip()
        Start()
        Ui.Run(Sub()
                   ' Non-ASCII text is used so the round trip also covers multibyte characters.
                   Dim vvSecret As String = m_Main.Encrypt("ライセンス-01")
                   Assert.Equal("ライセンス-01", m_Main.Decrypt(vvSecret))
                   ' An empty string is expected to decrypt to an empty string without showing any
                   ' message box.
                   Assert.Equal("", m_Main.Decrypt(""))
                   Assert.Empty(Messages)
               End Sub)
    End Sub

End Class
