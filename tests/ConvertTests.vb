Imports System.Data.SQLite
Imports SyncSAVConvert

''' <summary>
''' The converter's jobs through Form1, with the old data of one PC in a temp folder: prog holds
''' SyncSAV.exe, Config.xml and Game.xml; sync holds GameA (SyncSAV.xml and a save folder), GameB
''' (only an onanism folder) and Other (nothing).
''' </summary>
Public Class ConvertTests

    ''' <summary>
    ''' Every path the test uses lies under this root. Field initialisers run before the constructor
    ''' body, so m_Prog and m_Sync are ready when it starts creating folders.
    ''' </summary>
    Private ReadOnly m_Root As String = NewFolder()
    Private ReadOnly m_Prog As String = Path.Combine(m_Root, "prog")
    Private ReadOnly m_Sync As String = Path.Combine(m_Root, "sync")
    Private m_Form As Form1

    Public Sub New()
        Directory.CreateDirectory(m_Prog)
        ' GameA gets an ordinary save folder, and GameB only the nested onanism\Save. Other has
        ' neither, so the later assertions can show which folders conversion touches.
        Directory.CreateDirectory(Path.Combine(m_Sync, "GameA", "SaveData"))
        Directory.CreateDirectory(Path.Combine(m_Sync, "GameB", "onanism", "Save"))
        Directory.CreateDirectory(Path.Combine(m_Sync, "Other"))
        ' An empty SyncSAV.exe is enough for the program-folder check, which looks for the file
        ' together with the two XML files.
        File.WriteAllText(Path.Combine(m_Prog, "SyncSAV.exe"), "")
        ' The XML literal escapes the angle brackets. The form reads the key back unescaped, as
        ' GoodProgramFolderFillsTheFields asserts.
        Dim vvConfig = <Config><SyncFolder><%= m_Sync %></SyncFolder><Licence>&lt;OLD_LICENCE_KEY_2&gt;</Licence></Config>
        vvConfig.Save(Path.Combine(m_Prog, "Config.xml"))
        ' GameA has SaveFile1 and SaveFile3 but no SaveFile2, so the gameinfo rows show how a gap
        ' in the numbering is handled. GameB carries only an EXE.
        Dim vvGames = <ArrayOfGame>
                          <Game><Title>GameA</Title><Brand>BrandA</Brand><ESID>12</ESID><EXE>C:\a\a.exe</EXE>
                              <SaveFolder>C:\a\SaveData</SaveFolder><SaveFile1>C:\a\1.sav</SaveFile1>
                              <SaveFile3>C:\a\3.sav</SaveFile3><UpDate>2026/12/01 10:20:30</UpDate></Game>
                          <Game><Title>GameB</Title><Brand>BrandB</Brand><ESID>0</ESID><EXE>C:\b\b.exe</EXE></Game>
                      </ArrayOfGame>
        vvGames.Save(Path.Combine(m_Prog, "Game.xml"))
        ' The play time "1.02:03:04" is one day, 2 h, 3 min and 4 s. Conversion stores it as
        ' 1020304, and the first play 2026/11/01 09:08:07 as 20261101 and 90807.
        WriteSyncXml("GameA", "2026/11/01 09:08:07", "1.02:03:04")
        ' This .bak file is expected in the rename queue and must be gone from the renamed GameA
        ' folder afterwards.
        File.WriteAllText(Path.Combine(m_Sync, "GameA", "SyncSAV.xml.bak"), "")
        ' The form is created and shown inside Ui.Run, and every test reaches its controls the
        ' same way.
        Ui.Run(Sub()
                   m_Form = New Form1()
                   m_Form.Show()
               End Sub)
    End Sub

    Private Sub WriteSyncXml(ByVal vvTitle As String, ByVal vvFirstPlay As String, ByVal vvPlayTime As String)
        Dim vvXml = <SyncSAV><Title><%= vvTitle %></Title><Brand>BrandA</Brand><ESID>12</ESID>
                        <FirstPlay><%= vvFirstPlay %></FirstPlay><PlayTime><%= vvPlayTime %></PlayTime>
                        <UpDate>2026/12/02 11:12:13</UpDate><SSVer>1.12</SSVer></SyncSAV>
        vvXml.Save(Path.Combine(m_Sync, vvTitle, "SyncSAV.xml"))
    End Sub

    ''' <summary>
    ''' Finds a form member by name so the tests can read and set controls the designer makes
    ''' private.
    ''' </summary>
    Private Function Ctl(ByVal vvName As String) As Control
        Return Member(m_Form, vvName)
    End Function

    ''' <summary>Chooses the program folder with the form's button.</summary>
    Private Sub PickProgram(ByVal vvFolder As String)
        ' The folder answer is queued before the button is pressed, because the button opens the
        ' folder dialog and takes the queued answer.
        Dialogs.Enqueue(PickFolder(vvFolder))
        Press(m_Form, "BtnPg")
    End Sub

    ''' <summary>The steps under the OK button, which itself ends the process when they succeed.</summary>
    Private Function Convert(ByVal vvMode As Integer) As Boolean
        ' The database path and connection are set up just as the OK button does before calling
        ' Update_Data.
        sogDataBase.SetDatabasePath(Ctl("TxSync").Text & "\data.db")
        sogDataBase.OpenConnection()
        ' The mode enum is private and nested in Form1, so it is found by reflection and the
        ' integer is turned into that enum before the call.
        Dim vvModeType As Type = GetType(Form1).GetNestedType("enum更新モード", Reflection.BindingFlags.NonPublic)
        Convert = CallMember(m_Form, "Update_Data", [Enum].ToObject(vvModeType, vvMode))
        ' The connection is closed so that Query can open data.db again on its own connection.
        sogDataBase.CloseConnection()
    End Function

    Private Function Query(ByVal vvSql As String) As List(Of String)
        Query = New List(Of String)
        ' A separate connection reads the converted data.db. Each row comes back as its fields
        ' joined by "|", e.g. "1|PC1".
        Using vvCn As New SQLiteConnection("Data Source=" & Path.Combine(m_Sync, "data.db"))
            vvCn.Open()
            Using vvCmd As New SQLiteCommand(vvSql, vvCn), vvReader As SQLiteDataReader = vvCmd.ExecuteReader()
                While vvReader.Read()
                    Query.Add(String.Join("|", Enumerable.Range(0, vvReader.FieldCount).Select(Function(i) vvReader.GetValue(i).ToString())))
                End While
            End Using
        End Using
    End Function

    <Fact>
    Public Sub StartShowsEmptyFieldsWithFirstPcChosen()
        Ui.Run(Sub()
                   Assert.Equal("SyncSAVデータ移行ツール", Ctl("LbTitle1").Text)
                   Assert.All({"TxPg", "TxConfig", "TxGame", "TxSync", "TxLicence", "TxUserNm"}, Sub(n) Assert.Equal("", Ctl(n).Text))
                   Assert.True(CType(Ctl("RbMain"), RadioButton).Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub ProgramFolderIsCheckedThenFillsTheFields()
        Ui.Run(Sub()
                   PickProgram(m_Sync)
                   File.Delete(Path.Combine(m_Prog, "Game.xml"))
                   PickProgram(m_Prog)
                   File.Delete(Path.Combine(m_Prog, "Config.xml"))
                   PickProgram(m_Prog)
                   ' The three picks fail in turn: m_Sync is not a program folder, then Game.xml
                   ' is missing, then Config.xml is missing. Each message appears once and in that
                   ' order.
                   Assert.Equal({"SyncSAVのプログラムフォルダではありません", "Game.xml ファイルが見つかりません",
                                 "Config.xml ファイルが見つかりません"}, Messages)
                   ' After a refused pick the program folder box stays empty.
                   Assert.Equal("", Ctl("TxPg").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub GoodProgramFolderFillsTheFields()
        Ui.Run(Sub()
                   PickProgram(m_Prog)
                   Assert.Empty(Messages)
                   Assert.Equal(m_Prog & "\Config.xml", Ctl("TxConfig").Text)
                   Assert.Equal(m_Prog & "\Game.xml", Ctl("TxGame").Text)
                   ' The sync folder comes from Config.xml's SyncFolder element and not from the
                   ' picked folder.
                   Assert.Equal(m_Sync, Ctl("TxSync").Text)
                   Assert.Equal("<OLD_LICENCE_KEY_2>", Ctl("TxLicence").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub PcNameButtonPutsTheHostName()
        Ui.Run(Sub()
                   Press(m_Form, "BtnPcNm")
                   Assert.Equal(Net.Dns.GetHostName(), Ctl("TxUserNm").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub OkRefusesMissingInput()
        Ui.Run(Sub()
                   Dim vvOk As Button = Ctl("BtnOK")
                   ' The first click has no program folder, the second names a sync folder that
                   ' does not exist, and the third has a name made only of a space, which counts
                   ' as empty.
                   vvOk.PerformClick()
                   PickProgram(m_Prog)
                   Ctl("TxSync").Text = Path.Combine(m_Root, "none")
                   Ctl("TxUserNm").Text = "PC1"
                   vvOk.PerformClick()
                   Ctl("TxSync").Text = m_Sync
                   Ctl("TxUserNm").Text = " "
                   vvOk.PerformClick()
                   Assert.Equal({"SyncSAVのプログラムフォルダが指定されていません", "同期フォルダが存在しません",
                                 "同期PC名が入力されていません"}, Messages)
                   ' A refused OK creates no database file.
                   Assert.False(File.Exists(Path.Combine(m_Sync, "data.db")))
               End Sub)
    End Sub

    <Fact>
    Public Sub FirstPcBuildsTheDatabaseAndRenamesTheFolders()
        ' A second ordinary subfolder keeps its name; only one becomes SaveFolder.
        Directory.CreateDirectory(Path.Combine(m_Sync, "GameA", "Old"))
        Ui.Run(Sub()
                   PickProgram(m_Prog)
                   Ctl("TxUserNm").Text = "PC1"
                   Assert.True(Convert(0), String.Join(",", Messages))
                   ' sqlite_sequence is left out because SQLite makes it by itself for
                   ' AUTOINCREMENT tables.
                   Assert.Equal({"gameinfo", "gamelog", "games", "gametag", "sysset", "tags", "users"},
                                Query("SELECT name FROM sqlite_master WHERE type='table' AND name<>'sqlite_sequence' ORDER BY name"))
                   Assert.Equal({"latest_ver|0", "licence|<NEW_LICENCE_KEY_2>", "sort|1", "update|1"}, Query("SELECT itemnm, par_01 FROM sysset ORDER BY itemnm"))
                   Assert.Equal({"1|PC1"}, Query("SELECT id, name FROM users"))
                   Dim vvIdA As String = Query("SELECT id FROM games WHERE title='GameA'").Single()
                   Dim vvIdB As String = Query("SELECT id FROM games WHERE title='GameB'").Single()
                   ' A single gamelog row comes from GameA's SyncSAV.xml, because GameB has none.
                   ' user_id is 999 and count_time is 1020304, from the play time "1.02:03:04".
                   Assert.Equal({vvIdA & "|999|1020304|旧バージョンから移行"}, Query("SELECT game_id, user_id, count_time, comment FROM gamelog"))
                   ' path_idx 1 is the EXE and 2 the save folder, and save file n becomes 100+n,
                   ' so SaveFile3 gives 103. Only the EXE row takes Game.xml's UpDate 2026/12/01
                   ' 10:20:30 as 20261201 and 102030.
                   Assert.Equal({"1|C:\a\a.exe|20261201|102030", "2|C:\a\SaveData|0|0", "101|C:\a\1.sav|0|0", "103|C:\a\3.sav|0|0"},
                                Query("SELECT path_idx, path, last_date, last_time FROM gameinfo WHERE user_id=1 AND game_id=" & vvIdA & " ORDER BY path_idx"))
                   Assert.Equal({"1|C:\b\b.exe"}, Query("SELECT path_idx, path FROM gameinfo WHERE game_id=" & vvIdB))
                   ' Each game folder is renamed to its games id, and its single save folder
                   ' inside is renamed SaveFolder.
                   Assert.True(Directory.Exists(Path.Combine(m_Sync, vvIdA, "SaveFolder")))
                   ' Two subfolders are expected: SaveFolder plus the extra Old folder created
                   ' above, which keeps its name.
                   Assert.Equal(2, Directory.GetDirectories(Path.Combine(m_Sync, vvIdA)).Length)
                   ' GameB's onanism folder becomes work, and the Save folder within it becomes
                   ' SaveFolder.
                   Assert.True(Directory.Exists(Path.Combine(m_Sync, vvIdB, "work", "SaveFolder")))
                   ' A folder that names no game in Game.xml is left in place.
                   Assert.True(Directory.Exists(Path.Combine(m_Sync, "Other")))
                   ' SyncSAV.xml and its .bak are no longer in the renamed folder.
                   Assert.Empty(Directory.GetFiles(Path.Combine(m_Sync, vvIdA)))
               End Sub)
    End Sub

    <Fact>
    Public Sub LaterPcIsRefusedWithoutTheFirstPcsDatabase()
        Ui.Run(Sub()
                   PickProgram(m_Prog)
                   Ctl("TxUserNm").Text = "PC2"
                   ' A later-PC conversion needs the data.db that the first PC's run made in the
                   ' sync folder.
                   CType(Ctl("RbSub"), RadioButton).Checked = True
                   Press(m_Form, "BtnOK")
                   Assert.Equal("1台目の変換が行われていません", Messages.Last())
                   Assert.False(File.Exists(Path.Combine(m_Sync, "data.db")))
               End Sub)
    End Sub

    <Fact>
    Public Sub LaterPcAddsOnlyItsUserAndPaths()
        Ui.Run(Sub()
                   PickProgram(m_Prog)
                   ' Names typed with a trailing space are stored, and read back, trimmed.
                   Ctl("TxUserNm").Text = "PC1 "
                   Assert.True(Convert(0), String.Join(",", Messages))
                   CType(Ctl("RbSub"), RadioButton).Checked = True
                   Ctl("TxUserNm").Text = "PC2 "
                   ' The second PC's run adds only its user and a copy of the first PC's paths;
                   ' games and gamelog keep their rows.
                   Assert.True(Convert(1))
                   Assert.Equal({"1|PC1", "2|PC2"}, Query("SELECT id, name FROM users ORDER BY id"))
                   Assert.Equal(2, Query("SELECT * FROM games").Count)
                   Assert.Equal(1, Query("SELECT * FROM gamelog").Count)
                   Assert.Equal(Query("SELECT game_id, path_idx, path FROM gameinfo WHERE user_id=1"),
                                Query("SELECT game_id, path_idx, path FROM gameinfo WHERE user_id=2"))
               End Sub)
    End Sub

    <Fact>
    Public Sub FailedStepRollsBackAndLeavesTheFolders()
        Ui.Run(Sub()
                   ' An empty data.db already exists, so OK first moves it aside to data.db.bak.
                   ' The unclosed <SyncSAV> tag makes the game master step fail.
                   File.WriteAllText(Path.Combine(m_Sync, "data.db"), "")
                   File.WriteAllText(Path.Combine(m_Sync, "GameA", "SyncSAV.xml"), "<SyncSAV>")
                   PickProgram(m_Prog)
                   Messages.Clear()
                   Ctl("TxUserNm").Text = "PC1"
                   Press(m_Form, "BtnOK")
                   Assert.Equal("データベース更新に失敗しました（ゲームM作成）", Messages.Last())
                   ' The module connection is closed before Query opens data.db on its own
                   ' connection.
                   sogDataBase.CloseConnection()
                   Assert.True(File.Exists(Path.Combine(m_Sync, "data.db.bak")))
                   ' The rollback leaves no tables, and the folders and SyncSAV.xml stay as they
                   ' were.
                   Assert.Empty(Query("SELECT name FROM sqlite_master"))
                   Assert.True(Directory.Exists(Path.Combine(m_Sync, "GameA", "SaveData")))
                   Assert.True(File.Exists(Path.Combine(m_Sync, "GameA", "SyncSAV.xml")))
                   ' data.db.bak is taken now, so the next OK cannot move data.db aside, and says why.
                   Press(m_Form, "BtnOK")
                   Assert.Contains("data.db.bak", Messages.Last())
               End Sub)
    End Sub

    <Fact>
    Public Sub CancelClosesTheWindow()
        Using vvChild As Process = StartChild("convert-cancel")
            ' The child gets up to 30 seconds to exit, and its output is expected to be the single
            ' word "shown".
            Assert.True(vvChild.WaitForExit(30000))
            Assert.Equal("shown", vvChild.StandardOutput.ReadToEnd().Trim())
        End Using
    End Sub

    ''' <summary>Runs private steps of Form1 on data.db, outside any transaction.</summary>
    Private Sub RunSteps(ParamArray vvSteps() As String)
        sogDataBase.SetDatabasePath(m_Sync & "\data.db")
        sogDataBase.OpenConnection()
        For Each vvStep As String In vvSteps
            ' Each step must return True, and a failing assertion names the step.
            Assert.True(CallMember(m_Form, vvStep), vvStep)
        Next
        sogDataBase.CloseConnection()
    End Sub

    <Fact>
    Public Sub LicenceKeysMapOnlyTheThreeOldKeys()
        Ui.Run(Sub()
                   PickProgram(m_Prog)
                   For Each vvKey As String In {"1", "3", "9"}
                       ' data.db is deleted on each pass so that DataCreate builds a fresh
                       ' database for each key.
                       File.Delete(Path.Combine(m_Sync, "data.db"))
                       m_Form.SyncSAVConf.Licence = "<OLD_LICENCE_KEY_" & vvKey & ">"
                       RunSteps("DataCreate")
                       ' Keys 1 and 3 map to their new form, and key 9 leaves the licence entry
                       ' empty.
                       Assert.Equal({If(vvKey = "9", "", "<NEW_LICENCE_KEY_" & vvKey & ">")}, Query("SELECT par_01 FROM sysset WHERE itemnm='licence'"))
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub PlayDatesAndTimesBecomeNumbers()
        Directory.CreateDirectory(Path.Combine(m_Sync, "GameC"))
        Directory.CreateDirectory(Path.Combine(m_Sync, "GameD"))
        ' GameC has an empty FirstPlay and GameD an unreadable play time, so each field falls back
        ' to 0 on its own.
        WriteSyncXml("GameC", "", "01:00:00")
        WriteSyncXml("GameD", "2026/11/01 09:08:07", "bad")
        Ui.Run(Sub()
                   PickProgram(m_Prog)
                   RunSteps("DataCreate", "DataInsert_game")
                   ' GameB has no SyncSAV.xml, so all its fields are 0. Every other game takes
                   ' last_date and last_time from its SyncSAV.xml UpDate, 2026/12/02 11:12:13.
                   Assert.Equal({"GameA|20261101|90807|20261202|111213|1020304", "GameB|0|0|0|0|0", "GameC|0|0|20261202|111213|0", "GameD|20261101|90807|20261202|111213|0"},
                                Query("SELECT title, first_date, first_time, last_date, last_time, total_time FROM games ORDER BY title"))
               End Sub)
    End Sub

    <Fact>
    Public Sub RenameQueueRunsSubfoldersBeforeTheirParents()
        Ui.Run(Sub()
                   PickProgram(m_Prog)
                   RunSteps("DataCreate", "DataInsert_game")
                   ' Each queue entry is flattened to "KB path new name", and the sync root is cut
                   ' off the path so the expectations do not depend on the temp folder.
                   Dim vvQueue As List(Of String) = CType(m_Form.m_FileData, Array).Cast(Of Object).Select(
                       Function(d) CStr(d.KB & " " & If(d.PATH, "").Replace(m_Sync, "") & " " & d.ReNAME)).ToList()
                   Dim vvIdA As String = Query("SELECT id FROM games WHERE title='GameA'").Single()
                   Dim vvIdB As String = Query("SELECT id FROM games WHERE title='GameB'").Single()
                   ' KB 0 entries carry no new name. The KB 1 renames list a subfolder before its
                   ' parent, because renaming the parent first would change the path of the
                   ' subfolder still waiting in the queue.
                   Assert.Equal({"0 /GameA\SyncSAV.xml ", "0 /GameA\SyncSAV.xml.bak ", "1 /GameA/SaveData SaveFolder", "1 /GameA " & vvIdA},
                                vvQueue.Where(Function(q) q.Contains("/GameA")))
                   Assert.Equal({"1 /GameB/onanism/Save SaveFolder", "1 /GameB/onanism work", "1 /GameB " & vvIdB},
                                vvQueue.Where(Function(q) q.Contains("/GameB")))
                   ' The queue is expected to end with a KB 0 entry that has an empty path and no
                   ' new name.
                   Assert.Equal("0  ", vvQueue.Last())
               End Sub)
    End Sub

End Class
