''' <summary>
''' F_Main in a temp program folder: Config.xml names the sync folder &lt;root&gt;/SyncSAV, Game.xml
''' holds GameA (local saves SaveData\s.dat and 1.sav, an older date than its sync copy) and GameB
''' (nothing in the sync folder). Tests change the files before Start.
''' </summary>
Public MustInherit Class SyncSAVFixture
    Implements IDisposable

    ''' <summary>
    ''' The trailing slash lets paths be built by simple concatenation, such as m_App &amp;
    ''' "Config.xml".
    ''' </summary>
    Protected ReadOnly m_App As String = NewFolder() & "/"
    Protected ReadOnly m_Local As String = NewFolder()
    ''' <summary>
    ''' The sync folder is a SyncSAV subfolder. It is not created here, but comes into existence
    ''' when the constructor makes GameA's folder inside it.
    ''' </summary>
    Protected ReadOnly m_Sync As String = Path.Combine(NewFolder(), "SyncSAV")
    ''' <summary>The games' EXE, named for this test alone, as a running game is found by its name.</summary>
    Protected ReadOnly m_Exe As String = Path.Combine(m_Local, "g" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".exe")
    ''' <summary>
    ''' These defaults sort by column 1 in ascending order and turn off the update check. Tests edit
    ''' these elements before calling Start.
    ''' </summary>
    Protected ReadOnly m_Config As XElement =
        <Config><SyncFolder><%= m_Sync %></SyncFolder><LocationX>120</LocationX><LocationY>80</LocationY>
            <SortColumn>1</SortColumn><SortOrder>0</SortOrder><UpdateChk>false</UpdateChk></Config>
    Protected ReadOnly m_Games As New XElement("ArrayOfGame")
    ''' <summary>
    ''' Declared as Object so that members of the form, such as pAppPath, Encrypt and SyncSAVConf,
    ''' are reached through late binding.
    ''' </summary>
    Protected m_Main As Object

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(m_Local, "SaveData"))
        File.WriteAllText(m_Exe, "")
        ' The local saves hold "local" and "local1" and the sync copies hold "sync" and "sync1",
        ' so a test can tell which copy ended up where.
        File.WriteAllText(Path.Combine(m_Local, "SaveData", "s.dat"), "local")
        File.WriteAllText(Path.Combine(m_Local, "1.sav"), "local1")
        Directory.CreateDirectory(Path.Combine(m_Sync, "GameA", "SaveData"))
        File.WriteAllText(Path.Combine(m_Sync, "GameA", "SaveData", "s.dat"), "sync")
        File.WriteAllText(Path.Combine(m_Sync, "GameA", "1.sav"), "sync1")
        ' GameA's sync copy is given a later date than its local entry in Game.xml. GameB has no
        ' SyncSAV.xml at all.
        WriteSyncXml("GameA", "2026/12/05 10:00:00", 1.12D)
        AddGame("GameA", "2026/12/01 10:00:00")
        AddGame("GameB", "")
    End Sub

    Protected Sub WriteSyncXml(ByVal vvTitle As String, ByVal vvUpDate As String, ByVal vvVer As Decimal, Optional ByVal vvBrand As String = "BrandA")
        ' ESID 77, FirstPlay and PlayTime are fixed for every game. Only the title, brand, date
        ' and version vary between calls.
        Dim vvXml = <SyncSAV><Title><%= vvTitle %></Title><Brand><%= vvBrand %></Brand><ESID>77</ESID>
                        <FirstPlay>2026/11/01 09:00:00</FirstPlay><PlayTime>01:30:00</PlayTime>
                        <UpDate><%= vvUpDate %></UpDate><SSVer><%= vvVer %></SSVer></SyncSAV>
        Directory.CreateDirectory(Path.Combine(m_Sync, vvTitle))
        vvXml.Save(Path.Combine(m_Sync, vvTitle, "SyncSAV.xml"))
    End Sub

    ''' <summary>A game whose EXE and saves are the local ones.</summary>
    Protected Sub AddGame(ByVal vvTitle As String, ByVal vvUpDate As String, Optional ByVal vvExe As String = Nothing)
        Dim vvIcon As New IO.MemoryStream
        ' The icon is a blank 16×16 PNG, stored as Base64 text.
        Using vvBitmap As New Drawing.Bitmap(16, 16)
            vvBitmap.Save(vvIcon, Drawing.Imaging.ImageFormat.Png)
        End Using
        ' The brand is derived from the title, so Game3 becomes Brand3. Every game shares the same
        ' EXE and local save paths unless vvExe is given.
        m_Games.Add(<Game><Title><%= vvTitle %></Title><Brand><%= vvTitle.Replace("Game", "Brand") %></Brand><ESID>0</ESID>
                        <EXE><%= If(vvExe, m_Exe) %></EXE>
                        <SaveFolder><%= Path.Combine(m_Local, "SaveData") %></SaveFolder>
                        <SaveFile1><%= Path.Combine(m_Local, "1.sav") %></SaveFile1>
                        <UpDate><%= vvUpDate %></UpDate><Icon><%= Convert.ToBase64String(vvIcon.ToArray()) %></Icon></Game>)
    End Sub

    ''' <summary>Writes Config.xml and Game.xml and opens F_Main as the program does.</summary>
    Protected Sub Start()
        m_Config.Save(m_App & "Config.xml")
        m_Games.Save(m_App & "Game.xml")
        Ui.Run(Sub()
                   m_Main = MainForm()
                   ' pAppPath is set before Show so that loading the form reads the files just
                   ' written to m_App.
                   m_Main.pAppPath = m_App
                   m_Main.Show()
               End Sub)
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        CloseMain()
    End Sub

    Protected Sub CloseMain()
        Ui.Run(Sub()
                   ' The check skips a form that a test has already closed, such as the exit
                   ' test's window.
                   If m_Main IsNot Nothing AndAlso Not m_Main.IsDisposed Then
                       m_Main.Close()
                       m_Main.Dispose()
                   End If
               End Sub)
    End Sub

    Protected Function Ctl(ByVal vvName As String) As Object
        Return Member(m_Main, vvName)
    End Function

    Protected Sub ClickMenu(ByVal vvName As String)
        CType(Member(m_Main, vvName), ToolStripItem).PerformClick()
    End Sub

    Protected Sub SelectRow(ByVal vvTitle As String)
        For Each vvItem As ListViewItem In Ctl("ListView1").Items
            ' Every row is assigned a value, so only the matching row stays selected. If no title
            ' matches, nothing is selected.
            vvItem.Selected = (vvItem.SubItems(1).Text = vvTitle)
        Next
    End Sub

    ''' <summary>Each row's title, brand, play time and the two dates.</summary>
    Protected Function Rows() As List(Of String)
        Rows = New List(Of String)
        For Each vvItem As ListViewItem In Ctl("ListView1").Items
            ' Sub-item 0 is skipped, so each string is the five columns from title to local date.
            Rows.Add(String.Join("|", Enumerable.Range(1, 5).Select(Function(i) vvItem.SubItems(i).Text)))
        Next
    End Function

    Protected Function SavedConfig() As XElement
        Return XElement.Load(m_App & "Config.xml")
    End Function

    Protected Function SavedGame(ByVal vvTitle As String) As XElement
        ' Returns Nothing when the title is absent. SingleOrDefault throws if Game.xml holds the
        ' title twice.
        Return XElement.Load(m_App & "Game.xml").Elements("Game").SingleOrDefault(Function(g) g.Element("Title").Value = vvTitle)
    End Function

    Protected Function SyncXml(ByVal vvTitle As String) As XElement
        Return XElement.Load(Path.Combine(m_Sync, vvTitle, "SyncSAV.xml"))
    End Function

    Protected Function Text(ByVal ParamArray vvPath() As String) As String
        ' The parts are joined with Path.Combine, so a single full path works as well.
        Return File.ReadAllText(Path.Combine(vvPath))
    End Function
End Class
