Imports System.Data.SQLite

''' <summary>
''' The update site's jobs, with the stand-in server of stubs/update-server started on a free port
''' of 127.0.0.1 and serving a copy of its folder; the program's own address reaches it through the
''' proxy, as http_proxy does for the started program.
''' </summary>
Public Class UpdateTests
    Inherits SyncSAVFixture

    ''' <summary>
    ''' Each test gets a fresh temp folder, and the web server serves this folder as its root.
    ''' </summary>
    Private ReadOnly m_Site As String = NewFolder()
    ''' <summary>
    ''' Site files sit under update/SyncSAV in the served folder, so the tests edit, move or delete
    ''' files here to change what the server answers.
    ''' </summary>
    Private ReadOnly m_Files As String = Path.Combine(m_Site, "update", "SyncSAV")
    Private m_Server As Process

    Public Sub New()
        ' Only the .txt files of the repository's site are copied. The directory is created inside
        ' the loop, which is a no-op after the first file.
        For Each vvFile As String In Directory.GetFiles(RepoPath("stubs", "update-server", "site", "update", "SyncSAV"), "*.txt")
            Directory.CreateDirectory(m_Files)
            File.Copy(vvFile, Path.Combine(m_Files, Path.GetFileName(vvFile)))
        Next
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(UpdateTests).Assembly.Location), "esdata.db"), m_App & "esdata.db")
        ' Binding to port 0 lets the system pick a free loopback port. Stopping the listener
        ' releases the port for the server to bind.
        Dim vvListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        vvListener.Start()
        Dim vvPort As Integer = CType(vvListener.LocalEndpoint, Net.IPEndPoint).Port
        vvListener.Stop()
        m_Server = Process.Start(New ProcessStartInfo("python3", """" & RepoPath("stubs", "update-server", "server.py") & """ " & vvPort & " """ & m_Site & """") With {
                                 .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        ' Blocks until the server writes its first line, so no request is sent before it is
        ' listening.
        m_Server.StandardOutput.ReadLine()
        ' Every WebRequest that uses the default proxy, the program's included, now goes to the
        ' local server whatever host it names.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & vvPort & "/")
    End Sub

    ''' <summary>
    ''' The server is stopped before the fixture's own cleanup.
    ''' </summary>
    Public Overrides Sub Dispose()
        StopServer()
        MyBase.Dispose()
    End Sub

    Private Sub StopServer()
        ' Tests may already have stopped the server. Kill on an exited process throws, hence the
        ' check. WaitForExit makes sure the port is free before the next test.
        If Not m_Server.HasExited Then m_Server.Kill()
        m_Server.WaitForExit()
    End Sub

    Private Function Games(ByVal vvDatabase As String) As Integer
        Using vvCn As New SQLiteConnection("Data Source=" & vvDatabase), vvCmd As New SQLiteCommand("SELECT COUNT(*) FROM esgamelist", vvCn)
            vvCn.Open()
            Return CInt(vvCmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>Clicks a menu item and waits for the message box the version check shows.</summary>
    Private Function CheckVersion() As String
        ' Ui.Run clears Messages first, so the message found belongs to this click alone. Tick
        ' answers the box with OK.
        Ui.Run(Sub() ClickMenu("最新バージョンの確認ToolStripMenuItem"))
        Assert.True(WaitFor(Function() Messages.Count > 0))
        ' Single fails if the check showed more than one message.
        Return Messages.Single()
    End Function

    <Fact>
    Public Sub VersionCheckComparesWithTheSite()
        Start()
        ' The site's update.txt matches the running version, so the first check reports it as
        ' current. Writing 1.13 makes the site newer. With the server gone, the check reports
        ' failure.
        Assert.Equal("最新のバージョンです" & vbCrLf & vbCrLf & "Version 1.12" & vbCrLf, CheckVersion())
        File.WriteAllText(Path.Combine(m_Files, "update.txt"), "1.13")
        Assert.Contains("最新のバージョンが公開されています" & vbCrLf & vbCrLf & "Version 1.13", CheckVersion())
        StopServer()
        Assert.Equal("最新バージョンの確認に失敗しました", CheckVersion())
    End Sub

    <Fact>
    Public Sub StartupCheckSpeaksOnlyOfANewerVersion()
        ' Set before Start, so the program checks for an update while starting.
        m_Config.Element("UpdateChk").Value = "true"
        Start()
        ' Gives the startup check time to finish. The short wait then proves that no message box
        ' appeared for an equal version.
        Threading.Thread.Sleep(3000)
        Assert.False(WaitFor(Function() Messages.Count > 0, 1))
        CloseMain()
        File.WriteAllText(Path.Combine(m_Files, "update.txt"), "1.13")
        Start()
        Assert.True(WaitFor(Function() Messages.Count > 0))
        Assert.StartsWith("最新のバージョンが公開されています", Messages.Single())
    End Sub

    <Fact>
    Public Sub DatabaseUpdateBringsTheSitesNewerDatabase()
        Start()
        Ui.Run(Sub()
                   ' A download that fails leaves the database in place.
                   File.Move(Path.Combine(m_Files, "esdata.db"), m_Site & "/esdata.db")
                   ClickMenu("データベースを更新ToolStripMenuItem")
                   Assert.Equal(0, Games(m_App & "esdata.db"))
                   File.Move(m_Site & "/esdata.db", Path.Combine(m_Files, "esdata.db"))
                   ClickMenu("データベースを更新ToolStripMenuItem")
                   Assert.Equal(5, Games(m_App & "esdata.db"))
                   ClickMenu("データベースを更新ToolStripMenuItem")
                   StopServer()
                   ClickMenu("データベースを更新ToolStripMenuItem")
                   Assert.Equal({"データベースのダウンロードに失敗しました", "データベースの更新が正常に完了しました", "最新のデータベースバージョンです", "データベースバージョンの確認に失敗しました"}, Messages)
               End Sub)
    End Sub

    ''' <summary>Searches in F_ESSearch, opened from F_Setting, and chooses the first row.</summary>
    Private Function Search(ByVal vvBrand As Boolean, ParamArray vvKeywords() As String) As List(Of String)
        Dim vvRows As New List(Of String)
        ' Search needs the site's database in the program's folder.
        File.Copy(Path.Combine(m_Files, "esdata.db"), m_App & "esdata.db", True)
        Ui.Run(Sub()
                   Dialogs.Enqueue(Sub(vvSetting As Object)
                                       ' Button2 opens F_ESSearch modally, and Tick runs the
                                       ' second action on it. This call returns only after that
                                       ' dialog closes, so the settings row is added after the
                                       ' search rows.
                                       Press(vvSetting, "Button2")
                                       vvRows.Add(String.Join("|", {"TextBox1", "TextBox2", "TextBox5"}.Select(Function(n) Member(vvSetting, n).Text)))
                                       Press(vvSetting, "Button5")
                                   End Sub)
                   Dialogs.Enqueue(Sub(vvSearch As Object)
                                       Member(vvSearch, If(vvBrand, "RadioButton2", "RadioButton1")).Checked = True
                                       ' The keywords " ", 存在しない and 青空 give a blank-keyword
                                       ' message, a no-match message, then two rows. Only the list
                                       ' left by the last keyword is read.
                                       For Each vvKeyword As String In vvKeywords
                                           Member(vvSearch, "TextBox1").Text = vvKeyword
                                           Press(vvSearch, "Button3")
                                       Next
                                       For Each vvItem As ListViewItem In Member(vvSearch, "ListView1").Items
                                           vvRows.Add(String.Join("|", vvItem.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(i) i.Text)))
                                       Next
                                       ' With no rows, Button2 closes the search without a choice.
                                       ' The row read from F_Setting is still added afterwards.
                                       If vvRows.Count = 0 Then Press(vvSearch, "Button2") : Exit Sub
                                       Member(vvSearch, "ListView1").Items(0).Selected = True
                                       Press(vvSearch, "Button1")
                                   End Sub)
                   ClickMenu("ゲームの追加ToolStripMenuItem")
               End Sub)
        Return vvRows
    End Function

    <Fact>
    Public Sub DatabaseSearchFillsTheSettings()
        Start()
        Assert.Equal({"青空の記憶|ブランドA|101", "青空の記憶 ファンディスク|ブランドA|102", "青空の記憶|ブランドA|101"}, Search(False, " ", "存在しない", "青空"))
        Assert.Equal({"検索キーワードが入力されていません", "該当するタイトルが存在しません"}, Messages)
    End Sub

    <Fact>
    Public Sub RadioButtonsSearchTitlesOrBrands()
        Start()
        Assert.Equal({"星の降る町|スタジオB|203", "夏の終わりに|スタジオB|304", "星の降る町|スタジオB|203"}, Search(True, "スタジオ"))
        Search(False, "スタジオ")
        Assert.Equal({"該当するタイトルが存在しません"}, Messages)
    End Sub

    <Fact>
    Public Sub DatabaseDateIsReadFromItsSysconRow()
        Start()
        Ui.Run(Sub()
                   ' Late-bound call on the default instance. Once every SYSCON row is deleted, it
                   ' returns an empty string.
                   Assert.Equal("2000/01/01", DefaultForm("F_ESSearch").DataRead_VerChk())
                   Using vvCn As New SQLiteConnection("Data Source=" & m_App & "esdata.db"), vvCmd As New SQLiteCommand("DELETE FROM SYSCON", vvCn)
                       vvCn.Open()
                       vvCmd.ExecuteNonQuery()
                   End Using
                   Assert.Equal("", DefaultForm("F_ESSearch").DataRead_VerChk())
               End Sub)
    End Sub

End Class
