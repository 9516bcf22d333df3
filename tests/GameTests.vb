''' <summary>
''' Running a game (the stand-in of stubs/game as GameA's EXE), the licensed save modes and the
''' folder openers, through F_Main as the program joins it.
''' </summary>
Public Class GameTests
    Inherits SyncSAVFixture

    ''' <summary>
    ''' The process name is the EXE name without its extension, which is how the running game is
    ''' found below.
    ''' </summary>
    Private ReadOnly m_Game As String = Path.GetFileNameWithoutExtension(m_Exe)

    Public Sub New()
        ' The constructor copies the built game program over the fixture's GameA EXE, so running
        ' GameA starts a real process.
        File.Copy(RepoPath("stubs", "game", "game"), m_Exe, True)
    End Sub

    Private Function Status() As String
        Return Ctl("ToolStripStatusLabel1").Text
    End Function

    ''' <summary>Licensed as a test may make it: pAct and pMode set, and the menus shown for the mode.</summary>
    Private Sub License(ByVal vvMode As Integer)
        m_Main.pAct = True
        m_Main.pMode = vvMode
        ' InitScreen is called again so that the menus follow the new pAct and pMode.
        CallMember(m_Main, "InitScreen")
    End Sub

    <Fact>
    Public Sub RunTimesPlayAndLocksTheMenus()
        Start()
        Ui.Run(Sub()
                   SelectRow("GameA")
                   ClickMenu("実行ToolStripMenuItem")
                   Assert.Equal("ゲーム実行中...", Status())
               End Sub)
        ' The game is held stopped, so it is still running whenever it is asked about; the test ends it.
        Dim vvGame As Process = Process.GetProcessesByName(m_Game).Single()
        ' SIGSTOP freezes the game without ending it. The program still sees it running, so the
        ' lock on the menus can be checked at leisure.
        Process.Start("kill", "-STOP " & vvGame.Id).WaitForExit()
        ' /proc/<pid>/cwd shows that the game was started with its working directory at m_Local.
        Dim vvCwd As Process = Process.Start(New ProcessStartInfo("readlink", "/proc/" & vvGame.Id & "/cwd") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.Equal(m_Local, vvCwd.StandardOutput.ReadToEnd().Trim())
        Assert.True(WaitFor(Function() Status() = "GameA：00時間00分"))
        Ui.Run(Sub()
                   For Each vvMenu As String In {"ゲームの追加ToolStripMenuItem", "最新の情報に更新ToolStripMenuItem", "同期フォルダ設定ToolStripMenuItem",
                                                 "ライセンス認証ToolStripMenuItem", "削除ToolStripMenuItem", "ローカルフォルダ同期フォルダToolStripMenuItem"}
                       ClickMenu(vvMenu)
                   Next
                   ' Each of the six menus is refused with the same message while the game runs.
                   Assert.Equal(Enumerable.Repeat("ゲーム実行中は操作できません", 6), Messages)
                   Answers.Enqueue(DialogResult.No)
                   ClickMenu("終了ToolStripMenuItem")
                   Answers.Enqueue(DialogResult.No)
                   m_Main.Close()
                   ' Answering No to the 終了 menu prompt and again to the close prompt leaves the
                   ' window open.
                   Assert.Equal(2, Messages.Where(Function(m) m.StartsWith("ゲームが実行中です")).Count())
                   Assert.True(m_Main.Visible)
               End Sub)
        ' Killing the game lets the program notice that it has ended, which clears the status
        ' text.
        vvGame.Kill()
        Assert.True(WaitFor(Function() Status() = ""))
    End Sub

    <Fact>
    Public Sub DoubleClickAndEnterRunTheGameOrRefuseAMissingExe()
        AddGame("GameC", "", Path.Combine(m_Local, "none.exe"))
        Start()
        Ui.Run(Sub()
                   SelectRow("GameC")
                   ' Double click and Enter each check the EXE before anything else, so the
                   ' missing one gives two messages.
                   CallMember(Ctl("ListView1"), "OnDoubleClick", EventArgs.Empty)
                   CallMember(Ctl("ListView1"), "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Assert.Equal({"ゲーム実行EXEが見つかりません", "ゲーム実行EXEが見つかりません"}, Messages)
                   SelectRow("GameA")
                   CallMember(Ctl("ListView1"), "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Assert.Equal("ゲーム実行中...", Status())
               End Sub)
        Assert.True(WaitFor(Function() Status() = ""))
    End Sub

    <Fact>
    Public Sub TitleArgumentRunsTheGame()
        Dim vvBuild As String = Path.GetDirectoryName(GetType(GameTests).Assembly.Location)
        For Each vvFile As String In Directory.GetFiles(vvBuild).Where(Function(f) f.EndsWith(".dll") OrElse f.EndsWith(".config") OrElse f.EndsWith(".so") OrElse f.EndsWith("SyncSAV.exe"))
            ' The built program and its libraries are copied into m_App next to the Config.xml and
            ' Game.xml written below, so the run under mono finds them there.
            File.Copy(vvFile, m_App & Path.GetFileName(vvFile))
        Next
        m_Config.Save(m_App & "Config.xml")
        m_Games.Save(m_App & "Game.xml")
        ' Passing the title GameA as an argument should start that game without any clicks.
        Using vvProgram As Process = Process.Start("mono", """" & m_App & "SyncSAV.exe"" GameA")
            Try
                Assert.True(WaitFor(Function() Process.GetProcessesByName(m_Game).Any(), 30))
            Finally
                ' The program is killed in Finally, so it does not outlive the test even when the
                ' assertion fails.
                vvProgram.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LicensedRunDownloadsANewerCopyFirstAndAddsThePlayTimeAfter()
        Start()
        Ui.Run(Sub()
                   License(2)
                   SelectRow("GameA")
                   ' Two Yes answers are queued for the two prompts this licensed run raises.
                   Answers.Enqueue(DialogResult.Yes)
                   Answers.Enqueue(DialogResult.Yes)
                   ClickMenu("実行ToolStripMenuItem")
                   Assert.Contains("最新のセーブデータを確認しました", Messages.Single())
                   ' The local save now holds "sync", the copy from the sync folder, so the
                   ' download happened before the game ran.
                   Assert.Equal("sync", Text(m_Local, "SaveData", "s.dat"))
               End Sub)
        Assert.True(WaitFor(Function() Status() = ""))
        Ui.Run(Sub()
                   ' After the run, the play time in SyncSAV.xml lies between 01:30:01 and
                   ' 01:30:10, so the seconds of this run were added.
                   Assert.InRange(TimeSpan.Parse(SyncXml("GameA").Element("PlayTime").Value), TimeSpan.Parse("01:30:01"), TimeSpan.Parse("01:30:10"))
                   Assert.Equal(SyncXml("GameA").Element("UpDate").Value, SavedGame("GameA").Element("UpDate").Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub DownloadBeforeARunOnlyWhenTheSyncCopyIsNewer()
        AddGame("GameC", "2026/12/01 10:00:00", Path.Combine(m_Local, "none.exe"))
        AddGame("GameD", "2026/12/09 10:00:00", Path.Combine(m_Local, "none.exe"))
        AddGame("GameE", "", Path.Combine(m_Local, "none.exe"))
        ' GameC's sync copy (2026/12/05) is newer than its local UpDate of 2026/12/01. GameD's
        ' local UpDate of 2026/12/09 is newer than its sync copy, and GameE has no UpDate.
        WriteSyncXml("GameC", "2026/12/05 10:00:00", 1.12D)
        WriteSyncXml("GameD", "2026/12/05 10:00:00", 1.12D)
        Start()
        Ui.Run(Sub()
                   License(2)
                   SelectRow("GameC")
                   Answers.Enqueue(DialogResult.No)
                   CallMember(Ctl("ListView1"), "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   ' Only GameC raises the newer-copy message; GameD and GameE go straight to the
                   ' missing-EXE check.
                   Assert.Contains("最新のセーブデータを確認しました", Messages(0))
                   Messages.Clear()
                   For Each vvTitle As String In {"GameD", "GameE"}
                       SelectRow(vvTitle)
                       ClickMenu("実行ToolStripMenuItem")
                   Next
                   Assert.Equal({"ゲーム実行EXEが見つかりません", "ゲーム実行EXEが見つかりません"}, Messages)
               End Sub)
    End Sub

    <Fact>
    Public Sub OnanismRunUsesTheOnanismSaveAndRestoresThePlayersOwn()
        Directory.CreateDirectory(Path.Combine(m_Sync, "GameA", "onanism", "SaveData"))
        File.WriteAllText(Path.Combine(m_Sync, "GameA", "onanism", "SaveData", "s.dat"), "onanism")
        File.WriteAllText(Path.Combine(m_Sync, "GameA", "onanism", "1.sav"), "onanism1")
        Start()
        Ui.Run(Sub()
                   License(9)
                   SelectRow("GameB")
                   Answers.Enqueue(DialogResult.Yes)
                   ClickMenu("自慰モードで実行ToolStripMenuItem")
                   ' GameB has no onanism save at all.
                   Assert.Equal("自慰セーブがありません", Messages.Last())
                   ' Without 1.sav's special save nothing is replaced.
                   File.Move(Path.Combine(m_Sync, "GameA", "onanism", "1.sav"), Path.Combine(m_Sync, "GameA", "1.sav.new"))
                   SelectRow("GameA")
                   Answers.Enqueue(DialogResult.Yes)
                   ClickMenu("自慰モードで実行ToolStripMenuItem")
                   Assert.Equal("自慰セーブがありません", Messages.Last())
                   ' With 1.sav missing from the onanism folder nothing is swapped, and no
                   ' SaveData_bak is made.
                   Assert.Equal({"local", "local1"}, {Text(m_Local, "SaveData", "s.dat"), Text(m_Local, "1.sav")})
                   Assert.False(Directory.Exists(Path.Combine(m_Local, "SaveData_bak")))
                   File.Move(Path.Combine(m_Sync, "GameA", "1.sav.new"), Path.Combine(m_Sync, "GameA", "onanism", "1.sav"))
                   SelectRow("GameA")
                   Answers.Enqueue(DialogResult.Yes)
                   ClickMenu("自慰モードで実行ToolStripMenuItem")
                   ' Once 1.sav is back, the onanism save folder and file replace the local ones
                   ' while the game runs.
                   Assert.Equal({"onanism", "onanism1"}, {Text(m_Local, "SaveData", "s.dat"), Text(m_Local, "1.sav")})
               End Sub)
        Assert.True(WaitFor(Function() Status() = ""))
        ' After the game ends, the player's own saves are back and no backup file or folder
        ' remains.
        Assert.Equal({"local", "local1"}, {Text(m_Local, "SaveData", "s.dat"), Text(m_Local, "1.sav")})
        Assert.Equal({"SaveData", "1.sav", Path.GetFileName(m_Exe)}.OrderBy(Function(n) n), Directory.GetFileSystemEntries(m_Local).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub OnanismSaveUploadKeepsTheCurrentSave()
        Directory.CreateDirectory(Path.Combine(m_Sync, "GameA", "onanism", "SaveData"))
        File.WriteAllText(Path.Combine(m_Sync, "GameA", "onanism", "SaveData", "old.dat"), "")
        Start()
        Ui.Run(Sub()
                   License(9)
                   SelectRow("GameA")
                   Answers.Enqueue(DialogResult.Yes)
                   ClickMenu("自慰セーブとして同期ToolStripMenuItem")
                   Assert.Equal({"local", "local1"}, {Text(m_Sync, "GameA", "onanism", "SaveData", "s.dat"), Text(m_Sync, "GameA", "onanism", "1.sav")})
                   ' old.dat is gone, so the onanism SaveData folder was replaced rather than
                   ' merged into.
                   Assert.False(File.Exists(Path.Combine(m_Sync, "GameA", "onanism", "SaveData", "old.dat")))
               End Sub)
    End Sub

    <Fact>
    Public Sub OnanismEndRestoresTheBackups()
        ' This sets up the state of an unfinished onanism run: the onanism saves in place and the
        ' player's own saves in SaveData_bak and 1.sav.bak.
        File.WriteAllText(Path.Combine(m_Local, "SaveData", "s.dat"), "onanism")
        Directory.CreateDirectory(Path.Combine(m_Local, "SaveData_bak"))
        File.WriteAllText(Path.Combine(m_Local, "SaveData_bak", "s.dat"), "local")
        File.Move(Path.Combine(m_Local, "1.sav"), Path.Combine(m_Local, "1.sav.bak"))
        File.WriteAllText(Path.Combine(m_Local, "1.sav"), "onanism1")
        Start()
        Ui.Run(Sub()
                   SelectRow("GameA")
                   Answers.Enqueue(DialogResult.Yes)
                   ' The restore returns True, puts "local" and "local1" back, and removes both
                   ' backups.
                   Assert.True(m_Main.CopyData(4, False))
                   Assert.Equal({"local", "local1"}, {Text(m_Local, "SaveData", "s.dat"), Text(m_Local, "1.sav")})
                   Assert.False(Directory.Exists(Path.Combine(m_Local, "SaveData_bak")))
                   Assert.False(File.Exists(Path.Combine(m_Local, "1.sav.bak")))
               End Sub)
    End Sub

    <Fact>
    Public Sub FolderOpenersReachTheExplorerStandIn()
        AddGame("GameC", "", Path.Combine(m_Local, "gone", "c.exe"))
        m_Config.Save(m_App & "Config.xml")
        m_Games.Save(m_App & "Game.xml")
        Using vvChild As Process = StartChild("main", m_App, "GameA", "ゲームフォルダーを開くToolStripMenuItem",
                                              "GameC", "ゲームフォルダーを開くToolStripMenuItem", "-", "ToolStripMenuItem1")
            Dim vvOut As String = vvChild.StandardOutput.ReadToEnd()
            ' A game whose EXE folder exists gets its folder opened, a game whose folder is gone
            ' gets the message, and ToolStripMenuItem1 opens the sync folder.
            Assert.Contains("EXPLORER.EXE " & m_Local & vbLf, vvOut)
            Assert.Contains("ゲームの場所が存在しません", vvOut)
            Assert.Contains("EXPLORER.EXE " & m_Sync & vbLf, vvOut)
        End Using
        ' With SyncFolder removed from Config.xml, opening the sync folder is refused with a
        ' message.
        m_Config.Element("SyncFolder").Remove()
        m_Config.Save(m_App & "Config.xml")
        Using vvChild As Process = StartChild("main", m_App, "-", "ToolStripMenuItem1")
            Assert.Contains("同期フォルダが設定されていません", vvChild.StandardOutput.ReadToEnd())
        End Using
    End Sub

End Class
