' Migrates the old SyncSAV data, read from XML files, into a SQLite file named data.db in the sync
' folder. The folder button checks for SyncSAV.exe, loads Config.xml into SyncSAVConf and then
' Game.xml into GameList, and shows the paths on the form. On OK, DataCheck runs and the user
' confirms. The chosen mode then either moves an existing data.db aside (first PC) or requires one
' (later PCs). Update_Data then fills the database inside one transaction. While the games are
' inserted, deletes and folder renames are queued in m_FileData, and they are carried out only
' after all database steps have succeeded and before the commit.
Imports System.Net
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Data.SQLite
Imports System.Drawing.Imaging

''' <summary>
''' The form also holds the state that the steps share: SyncSAVConf and GameList from the XML reads,
''' GameUpdate from each SyncSAV.xml, the file-operation queue, and the user id that one step sets
''' and a later step reads.
''' </summary>
Public Class Form1

#Region "定数"
    ''' <summary>
    ''' Used as the label title and as the caption of every message box.
    ''' </summary>
    Private Const c_ProjectName As String = "SyncSAVデータ移行ツール"

    ''' <summary>
    ''' All four buttons share Control_ButtonClick, which tells them apart by the control's Name.
    ''' </summary>
    Private m_ButtonS() As Button                   'ボタンコレクション
    ''' <summary>
    ''' Has one slot per GameList entry, filled by ReadXml from each game's Icon bytes; a slot stays
    ''' Nothing when that game has no Icon.
    ''' </summary>
    Private m_BmpIcon() As Bitmap                   'ビットマップアイコンコレクション
    ''' <summary>
    ''' The users.id of the PC name, set by DataRead_user and written into every gameinfo row;
    ''' ClearData resets it to 0.
    ''' </summary>
    Private m_userid As Integer
    ''' <summary>
    ''' Queue of file operations, in which the element at the upper bound is always an empty slot
    ''' waiting to be filled, so the live entries run from 0 to UBound - 1.
    ''' </summary>
    Public m_FileData() As StrData

#End Region

#Region "公開変数"
    ''' <summary>
    ''' Filled by XmlSerializer from Config.xml, each public field matching an element of the same
    ''' name; fields missing from the file keep the defaults below. This tool reads only SyncFolder
    ''' and Licence.
    ''' </summary>
    Class Config
        Public SyncFolder As String
        Public LocationX As Integer
        Public LocationY As Integer
        ''' <summary>
        ''' The defaults 1 and 0 for sorting and True for UpdateChk match the 'sort' and 'update'
        ''' rows that DataCreate writes into sysset.
        ''' </summary>
        Public SortColumn As Integer = 1
        Public SortOrder As Integer = 0
        Public UpdateChk As Boolean = True
        Public Licence As String
    End Class
    ''' <summary>
    ''' One entry of the list in Game.xml. EXE, SaveFolder and SaveFile1 to SaveFile5 become
    ''' gameinfo paths, and Icon holds encoded image bytes that Bitmap can decode.
    ''' </summary>
    Class Game
        Public Title As String
        Public Brand As String
        Public ESID As Integer
        Public EXE As String
        Public SaveFolder As String
        Public SaveFile1 As String
        Public SaveFile2 As String
        Public SaveFile3 As String
        Public SaveFile4 As String
        Public SaveFile5 As String
        Public UpDate As String
        Public Icon() As Byte
    End Class
    ''' <summary>
    ''' Contents of the SyncSAV.xml in each game folder of the sync folder. FirstPlay and UpDate are
    ''' parsed with CDate, and PlayTime is parsed with TimeSpan.Parse.
    ''' </summary>
    Class SyncSAV
        Public Title As String
        Public Brand As String
        Public ESID As Integer
        Public FirstPlay As String
        Public PlayTime As String
        Public UpDate As String
        Public SSVer As Decimal
    End Class
    ''' <summary>
    ''' One queued file operation. KB 0 deletes the file at PATH; KB 1 renames the directory at PATH
    ''' to ReNAME, which is a bare name and not a path.
    ''' </summary>
    Structure StrData
        Public KB As Integer
        Public PATH As String
        Public ReNAME As String
        ''' <summary>
        ''' Resets KB to 0, the delete value, and both strings to empty text.
        ''' </summary>
        Public Sub Clear()
            KB = 0
            PATH = ""
            ReNAME = ""
        End Sub
    End Structure


    ''' <summary>
    ''' ReadXml replaces this whole object when it reads Config.xml, so any reference taken earlier
    ''' keeps the old values.
    ''' </summary>
    Public SyncSAVConf As New Config                'SyncSAV設定
    ''' <summary>
    ''' ReadXml replaces this list from Game.xml; DataInsert_gameinfo walks it to add each game's
    ''' paths.
    ''' </summary>
    Public GameList As New List(Of Game)            'ゲームデータ(Game.xml)
    ''' <summary>
    ''' Overwritten by each SyncSAV.xml that is read, so between reads it holds only the last game
    ''' read.
    ''' </summary>
    Public GameUpdate As New SyncSAV                'SyncSAVデータ(SyncSAV.xml)

#End Region

    ''' <summary>
    ''' Each name is appended to the program folder path after a backslash.
    ''' </summary>
    Private Const XML_FIL1 As String = "Config.xml"
    Private Const XML_FIL2 As String = "Game.xml"
    Private Const XML_FIL3 As String = "SyncSAV.xml"

#Region "イベント処理"

    ''' <summary>
    ''' If InitScreen fails or anything throws, the form closes and End stops the process at once.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If Not InitScreen() Then
                Me.Close()
                End
            End If
        Catch ex As Exception
            MessageBox.Show("プログラム起動エラー", c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
            End
        End Try
    End Sub


#End Region


#Region "画面処理"

    ''' <summary>
    ''' 画面初期化処理
    ''' </summary>
    ''' <returns>True=成功、False=失敗</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function InitScreen() As Boolean

        ' Any exception during setup makes the result False, and Form_Load then ends the program.
        Try
            '==== ボタンコレクション作成 ====
            m_ButtonS = New Button() {Me.BtnPg,
                                      Me.BtnPcNm,
                                      Me.BtnOK, Me.BtnCancel}
            ' Handlers are attached at run time, so calling InitScreen a second time would add
            ' another handler and run each click twice.
            For iRec = 0 To m_ButtonS.Length - 1
                AddHandler m_ButtonS(iRec).Click, AddressOf Control_ButtonClick
            Next
            '==== データ初期設定 ====
            ClearData(True)

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' データクリア
    ''' </summary>
    ''' <param name="vv_AllMode">全項目クリア時=True</param>
    ''' <remarks></remarks>
    Private Sub ClearData(Optional ByVal vv_AllMode As Boolean = False)
        ' Validation failures use the partial clear, which empties the paths and licence but keeps
        ' the chosen mode and PC name.
        Try
            m_userid = 0
            ' A single element gives the one empty slot that SetFileData expects to fill next.
            ReDim m_FileData(0)

            Me.LbTitle1.Text = c_ProjectName
            Me.TxPg.Text = ""
            Me.TxConfig.Text = ""
            Me.TxGame.Text = ""
            Me.TxSync.Text = ""
            Me.TxLicence.Text = ""
            If vv_AllMode = True Then
                Me.RbMain.Checked = True
                Me.TxUserNm.Text = ""
            End If

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' ボタンクリック時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Control_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Holds the folder chosen in the dialog; an empty string means the user cancelled.
        Dim vw_FolderName As String = ""

        Try
            'ボタン種類別処理
            Select Case CType(sender, Control).Name
                ' Each check below clears the paths and exits when it fails, so TxPg is set only
                ' for a folder that contains SyncSAV.exe.
                Case Me.BtnPg.Name
                    Dim vw_path As String = ""
                    ' vw_path is empty, so the dialog opens at the desktop.
                    vw_FolderName = FolderNameSet(vw_path)
                    ' When the dialog is cancelled, nothing on the form changes.
                    If vw_FolderName <> "" Then
                        'フォルダ内にあるファイル存在チェック
                        If File.Exists(vw_FolderName & "\SyncSAV.exe") = False Then
                            Call ClearData()
                            MessageBox.Show("SyncSAVのプログラムフォルダではありません", c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                        ' ReadXml builds its file paths from TxPg.Text, so this must be set before
                        ' ReadXml is called.
                        Me.TxPg.Text = vw_FolderName

                        'フォルダ内にあるファイル存在チェック
                        If File.Exists(Me.TxPg.Text & "\" & XML_FIL1) = False Then
                            Call ClearData()
                            MessageBox.Show(XML_FIL1 & " ファイルが見つかりません", c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                        ' The Config.xml path is shown here before it is read.
                        Me.TxConfig.Text = Me.TxPg.Text & "\" & XML_FIL1

                        ' Config.xml is read before Game.xml because ReadXml(2) builds each
                        ' SyncSAV.xml path from SyncSAVConf.SyncFolder.
                        Call ReadXml(1)
                        ' DataCheck later requires this folder to exist, and the OK path looks for
                        ' data.db inside it.
                        Me.TxSync.Text = SyncSAVConf.SyncFolder
                        Me.TxLicence.Text = SyncSAVConf.Licence


                        'フォルダ内にあるファイル存在チェック
                        If File.Exists(Me.TxPg.Text & "\" & XML_FIL2) = False Then
                            Call ClearData()
                            MessageBox.Show(XML_FIL2 & " ファイルが見つかりません", c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                        Me.TxGame.Text = Me.TxPg.Text & "\" & XML_FIL2

                        ' If Game.xml fails to parse, ReadXml shows its own error and this handler
                        ' goes on, leaving the text boxes filled.
                        Call ReadXml(2)

                    End If

                Case Me.BtnPcNm.Name
                    ' Proposes the machine's host name as the PC name; the user may still edit the
                    ' box before pressing OK.
                    Me.TxUserNm.Text = Dns.GetHostName()

                Case Me.BtnOK.Name
                    'データチェック
                    If DataCheck() = False Then
                        Exit Sub
                    End If

                    ' The second button, Cancel, is the default, so pressing Enter does not start
                    ' the conversion.
                    If MessageBox.Show("必ず同期フォルダのバックアップを行ってから実行してください" & vbCrLf &
                                   "変換後は旧プログラムから同期が行えなくなります" & vbCrLf & vbCrLf &
                                   "データ変換を開始しますか？", c_ProjectName, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then
                        ' Cancelling here leaves the sync folder untouched.
                        Exit Sub
                    End If

                    ' Select Case True runs the branch of whichever radio button is checked.
                    Select Case True
                        Case Me.RbMain.Checked

                            If System.IO.File.Exists(Me.TxSync.Text & "\data.db") = True Then
                                ' In first-PC mode any existing data.db becomes data.db.bak, so
                                ' DataCreate starts from an empty file. RenameFile throws if
                                ' data.db.bak already exists, and the outer Catch then ends the
                                ' click with the error's message.
                                My.Computer.FileSystem.RenameFile(Me.TxSync.Text & "\data.db", "data.db.bak")
                            End If

                        Case Me.RbSub.Checked
                            ' Later PCs only add their own user and paths to a data.db that a
                            ' first-PC run has already built.
                            If System.IO.File.Exists(Me.TxSync.Text & "\data.db") = False Then
                                Call MessageBox.Show("1台目の変換が行われていません", c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Exit Sub
                            End If

                    End Select

                    '==== MainDBへの接続 ====
                    Call sogDataBase.SetDatabasePath(Me.TxSync.Text & "\data.db")            'MainDBへのパスを設定
                    Call sogDataBase.OpenConnection()                                       'データベースへの接続

                    '==== 変更対象と処理日の決定 ====
                    Select Case True
                        Case Me.RbMain.Checked
                            ' Update_Data has already rolled back and shown its own message when
                            ' it returns False.
                            If Update_Data(enum更新モード._0_1台目) = False Then
                                Call sogDataBase.CloseConnection()
                                Exit Sub
                            End If

                        Case Me.RbSub.Checked
                            If Update_Data(enum更新モード._1_2台目以降) = False Then
                                Call sogDataBase.CloseConnection()
                                Exit Sub
                            End If

                    End Select

                    ' Reached only after Update_Data has committed.
                    Call sogDataBase.CloseConnection()                                      'データベースへの接続を閉じる

                    Call MessageBox.Show("正常に変換が完了しました", c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Close is followed by End, so the process stops right after a successful
                    ' conversion.
                    Call Me.Close()
                    End

                Case Me.BtnCancel.Name
                    ' Cancel closes and ends the program without touching any data.
                    Me.Close()
                    End

            End Select

        Catch ex As Exception
            ' Any exception in a button path, including a failed rename of data.db, is shown as a
            ' message while the form stays open.
            Call MessageBox.Show(ex.Message, c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


#End Region

#Region "XML処理"

    ''' <summary>
    ''' XML読込処理
    ''' </summary>
    ''' <param name="vvMode">対象XML(0=ALL、1=Config.xml、2=Game.xml)</param>
    ''' <remarks></remarks>
    Private Sub ReadXml(ByVal vvMode As Integer)
        ' The serializer is built anew for each target type, because Config, List(Of Game) and
        ' SyncSAV each need their own.
        Dim XmlSerializer As System.Xml.Serialization.XmlSerializer
        Dim sr1 As System.IO.StreamReader = Nothing
        Dim sr3 As System.IO.StreamReader = Nothing
        Dim vw_idx1 As Integer
        Dim vw_idx2 As Integer
        ' Both paths come from TxPg.Text, so they are only valid after the folder button has set
        ' it.
        Dim vw_CONFIGfile As String = Me.TxPg.Text & "\" & XML_FIL1
        Dim vw_GAMEfile As String = Me.TxPg.Text & "\" & XML_FIL2
        Dim vw_SyncSAVfile As String

        Try

            '==== config.xml ====
            Select Case vvMode
                ' Modes 0 and 1 read Config.xml; if the file is missing, SyncSAVConf keeps its
                ' current values.
                Case 0, 1
                    If System.IO.File.Exists(vw_CONFIGfile) Then
                        ' Encoding.Default reads the file in the system's ANSI code page rather
                        ' than as UTF-8.
                        sr1 = New System.IO.StreamReader(vw_CONFIGfile, System.Text.Encoding.Default)
                        XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(Config))
                        'XMLファイルの読み込み
                        SyncSAVConf = CType(XmlSerializer.Deserialize(sr1), Config)
                    End If
            End Select

            '==== Game.xml ====
            Select Case vvMode
                ' Modes 0 and 2 read Game.xml and then load each game's icon and SyncSAV.xml.
                Case 0, 2
                    If System.IO.File.Exists(vw_GAMEfile) Then
                        XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(List(Of Game)))
                        'XMLファイルの読み込み
                        Dim xmlSettings = New XmlReaderSettings() With {.CheckCharacters = False}
                        ' The Using block closes the reader and then the stream, even if
                        ' Deserialize throws.
                        Using stream = New StreamReader(vw_GAMEfile, System.Text.Encoding.Default), reader = XmlReader.Create(stream, xmlSettings)
                            GameList = CType(XmlSerializer.Deserialize(reader), List(Of Game))
                        End Using

                    End If

                    ' If Game.xml is missing, the previous GameList is used. With an empty list,
                    ' vw_idx2 is -1, ReDim gives an empty array and the loop never runs.
                    vw_idx2 = GameList.Count - 1
                    ReDim m_BmpIcon(vw_idx2)

                    For vw_idx1 = 0 To vw_idx2
                        If GameList(vw_idx1).Icon IsNot Nothing Then
                            Dim vw_bef As MemoryStream = New MemoryStream(GameList(vw_idx1).Icon)
                            ' The Bitmap is decoded from the game's Icon bytes; a bad image throws
                            ' and ends the read through the Catch.
                            Dim vw_BmpData As Bitmap = New Bitmap(vw_bef)
                            vw_bef.Close()
                            m_BmpIcon(vw_idx1) = vw_BmpData
                        End If

                        ' Each game's SyncSAV.xml is looked up at SyncFolder\Title\SyncSAV.xml, so
                        ' a title that differs from its folder name finds no file.
                        vw_SyncSAVfile = SyncSAVConf.SyncFolder & "\" & GameList(vw_idx1).Title & "\SyncSAV.xml"
                        'XMLの存在チェック
                        If System.IO.File.Exists(vw_SyncSAVfile) Then
                            sr3 = New System.IO.StreamReader(vw_SyncSAVfile, System.Text.Encoding.Default)
                            XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(SyncSAV))
                            'XMLファイルの読み込み
                            GameUpdate = CType(XmlSerializer.Deserialize(sr3), SyncSAV)
                            'ファイルを閉じる
                            If sr3 IsNot Nothing Then sr3.Close()
                        End If

                    Next

            End Select


        Catch ex As Exception
            ' Any error stops the rest of the reading. ReadXml is a Sub, so the caller goes on
            ' with whatever was loaded up to that point.
            Call MessageBox.Show("XML読込エラー（旧データ）", c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If sr1 IsNot Nothing Then sr1.Close()
            If sr3 IsNot Nothing Then sr3.Close()
        End Try

    End Sub

#End Region


#Region "データチェック処理"

    ''' <summary>
    ''' データチェック処理
    ''' </summary>
    ''' <returns>True=エラーなし、False=エラーあり</returns>
    ''' <remarks></remarks>
    Private Function DataCheck() As Boolean

        ' Each check shows its own message and returns False at the first problem.
        Try
            'データチェック
            If Trim(Me.TxPg.Text) = "" Then
                Call MessageBox.Show("SyncSAVのプログラムフォルダが指定されていません", c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            ' This one check also covers an empty TxSync, because Directory.Exists returns False
            ' for an empty path.
            If IO.Directory.Exists(Me.TxSync.Text) = False Then
                Call MessageBox.Show("同期フォルダが存在しません", c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            ' The trimmed PC name is the one that DataInsert_user stores and DataRead_user
            ' matches, so it must not be blank.
            If Trim(Me.TxUserNm.Text) = "" Then
                Call MessageBox.Show("同期PC名が入力されていません", c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region


#Region "SQL処理"

    ''' <summary>
    ''' タイトルからゲームIDの取得
    ''' </summary>
    ''' <param name="vv_Title">タイトル</param>
    ''' <returns>ゲームID</returns>
    Private Function GetGameID(ByVal vv_Title As String) As Integer
        ' Finds a games row by exact title and returns its id, or 0 when none is found.
        Dim vw_Sql = String.Empty                       ' SQL文
        Dim params = New Dictionary(Of String, Object)  ' SQL文のパラメータ用変数
        Dim vw_id As Integer                            'ゲームID

        Try
            vw_Sql = vw_Sql & ""
            vw_Sql = vw_Sql & vbCrLf & "    SELECT"
            vw_Sql = vw_Sql & vbCrLf & "            GAME.id As game_id"
            vw_Sql = vw_Sql & vbCrLf & "    FROM"
            vw_Sql = vw_Sql & vbCrLf & "            games   As GAME"
            vw_Sql = vw_Sql & vbCrLf & "    WHERE"
            ' Titles from Game.xml are matched exactly against the titles that DataInsert_game
            ' stored.
            vw_Sql = vw_Sql & vbCrLf & "            GAME.title = @title"

            params.Clear()
            params.Add("@title", vv_Title)

            '==== SQL発行 ====
            Using dr As SQLiteDataReader = sogDataBase.ExecuteReader(vw_Sql, params)
                ' Returns from inside the loop, so only the first matching row's id is used.
                If dr.HasRows Then
                    While dr.Read() = True
                        vw_id = CInt(dr("game_id"))
                        Return vw_id
                    End While
                End If
            End Using

            ' No match and any error both give 0. Inserted ids start at 1, so DataInsert_gameinfo
            ' can treat 0 as "skip this game".
            Return 0

        Catch ex As Exception
            Return 0

        End Try
    End Function

    ''' <summary>
    ''' データ読込処理（ユーザー）
    ''' </summary>
    ''' <returns>True=正常、False=異常</returns>
    Private Function DataRead_user() As Boolean
        ' Sets m_userid to the id of the user row for the PC name entered on the form.
        Dim vw_SqlStr = String.Empty                    ' SQL文
        Dim params = New Dictionary(Of String, Object)  ' SQL文のパラメータ用変数

        Try
            vw_SqlStr = vw_SqlStr & "" & vbCrLf & "    SELECT"
            vw_SqlStr = vw_SqlStr & vbCrLf & "            USER.id         AS user_id,"
            vw_SqlStr = vw_SqlStr & vbCrLf & "            USER.name       AS user_name"
            vw_SqlStr = vw_SqlStr & vbCrLf & "    FROM"
            vw_SqlStr = vw_SqlStr & vbCrLf & "            users           AS USER"
            vw_SqlStr = vw_SqlStr & vbCrLf & "    WHERE"
            vw_SqlStr = vw_SqlStr & vbCrLf & "            USER.name = @user_name"
            vw_SqlStr = vw_SqlStr & vbCrLf & "    ORDER BY"
            ' The highest id wins because DataInsert_user adds a new row on every run, and several
            ' rows may share one name.
            vw_SqlStr = vw_SqlStr & vbCrLf & "            USER.id DESC LIMIT 1"

            params.Clear()
            ' The name is trimmed the same way DataInsert_user trims it, so the row just inserted
            ' is found.
            params.Add("@user_name", Trim(Me.TxUserNm.Text))        'ユーザー名
            '==== SQL発行 ====

            Using dr As SQLiteDataReader = sogDataBase.ExecuteReader(vw_SqlStr, params)
                If dr.HasRows AndAlso dr.Read() Then
                    ' Val then CInt turns the column value into an Integer.
                    m_userid = CInt(Val(dr("user_id")))
                    Return True
                End If
            End Using

            ' No row gives False, and Update_Data then rolls back.
            Return False

        Catch ex As Exception
            Return False

        End Try

    End Function


#End Region

#Region "更新処理"

    ''' <summary>
    ''' 更新処理
    ''' </summary>
    ''' <param name="vv_Mode">更新モード(0=1台目、1=2台目以降)</param>
    ''' <returns>True=正常終了、False=異常終了</returns>
    ''' <remarks></remarks>
    Private Function Update_Data(vv_Mode As enum更新モード) As Boolean

        ' Every step returns False on failure; it is then rolled back here and named in a message,
        ' and the caller closes the connection.
        Try
            ' The transaction covers every insert and update below, so a failed step leaves
            ' data.db as it was.
            Call sogDataBase.BeginTransaction()                                     'トランザクション開始

            Select Case vv_Mode
                ' In first-PC mode the order matters. Games are inserted with their ids, then the
                ' user is inserted and its id read into m_userid. Gameinfo comes last because it
                ' needs both the games rows and m_userid.
                Case enum更新モード._0_1台目
                    ' In first-PC mode data.db has just been moved aside, so DataCreate runs
                    ' against a new, empty file.
                    If DataCreate() = False Then
                        Call sogDataBase.RollbackTransaction()
                        Call MessageBox.Show("データベース更新に失敗しました（テーブル作成）",
                                             c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If

                    If DataInsert_game() = False Then
                        Call sogDataBase.RollbackTransaction()
                        Call MessageBox.Show("データベース更新に失敗しました（ゲームM作成）",
                                             c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If

                    If DataInsert_user() = False Then
                        Call sogDataBase.RollbackTransaction()
                        Call MessageBox.Show("データベース更新に失敗しました（ユーザー作成）",
                                             c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If

                    If DataRead_user() = False Then
                        Call sogDataBase.RollbackTransaction()
                        Call MessageBox.Show("データベース更新に失敗しました（ユーザー読込）",
                                             c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If

                    If DataInsert_gameinfo() = False Then
                        Call sogDataBase.RollbackTransaction()
                        Call MessageBox.Show("データベース更新に失敗しました（ゲームI作成）",
                                             c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If


                    ' The queue is applied only after every database step has succeeded. Stopping
                    ' at UBound - 1 skips the empty trailing slot. The entries run in queue order,
                    ' inner folders before their parent, because their paths still name the
                    ' parent's old name.
                    For vw_idx = 0 To UBound(m_FileData) - 1
                        Select Case m_FileData(vw_idx).KB
                            Case 0
                                ' Removes each migrated SyncSAV.xml and its .bak file.
                                System.IO.File.Delete(m_FileData(vw_idx).PATH)
                            Case 1
                                ' RenameDirectory takes only the new name. For example,
                                ' Sync\Foo\onanism\X becomes SaveFolder, then Sync\Foo\onanism
                                ' becomes work, and finally Sync\Foo becomes 3.
                                FileIO.FileSystem.RenameDirectory(m_FileData(vw_idx).PATH, m_FileData(vw_idx).ReNAME)
                        End Select
                    Next

                ' Later PCs create no tables or games; their Game.xml titles must match games that
                ' the first-PC run stored.
                Case enum更新モード._1_2台目以降
                    If DataInsert_user() = False Then
                        Call sogDataBase.RollbackTransaction()
                        Call MessageBox.Show("データベース更新に失敗しました（ユーザー作成）",
                                             c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If

                    If DataRead_user() = False Then
                        Call sogDataBase.RollbackTransaction()
                        Call MessageBox.Show("データベース更新に失敗しました（ユーザー読込）",
                                             c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If

                    If DataInsert_gameinfo() = False Then
                        Call sogDataBase.RollbackTransaction()
                        Call MessageBox.Show("データベース更新に失敗しました（ゲームI作成）",
                                             c_ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If

            End Select

            ' The commit happens after the file operations, so the folders are already renamed by
            ' the time the data is committed.
            Call sogDataBase.CommitTransaction()                                    'トランザクション完了

            Return True

        Catch ex As Exception
            ' An exception in any step, or in a file operation, rolls back and returns False
            ' without its own message.
            Call sogDataBase.RollbackTransaction()
            Return False

        End Try


    End Function

    ''' <summary>
    ''' テーブル作成処理
    ''' </summary>
    ''' <returns>True=正常終了、False=異常終了</returns>
    Private Function DataCreate() As Boolean
        ' Builds every table of the new database in one batch and seeds the sysset settings.
        Dim vw_Sql = String.Empty                       ' SQL文
        Dim params = New Dictionary(Of String, Object)  ' SQL文のパラメータ用変数
        Dim vw_licence As String = ""

        Try
            ' Maps the Licence from Config.xml to the value stored in sysset; any other value,
            ' including a missing one, stores an empty string.
            Select Case SyncSAVConf.Licence
                Case "<OLD_LICENCE_KEY_1>"
                    vw_licence = "<NEW_LICENCE_KEY_1>"
                Case "<OLD_LICENCE_KEY_2>"
                    vw_licence = "<NEW_LICENCE_KEY_2>"
                Case "<OLD_LICENCE_KEY_3>"
                    vw_licence = "<NEW_LICENCE_KEY_3>"
                Case Else
                    vw_licence = ""
            End Select

            ' One batch creates all tables and seeds sysset. Unlike the others, sysset is created
            ' without IF NOT EXISTS, so the batch throws when that table already exists. In
            ' gameinfo, the key (game_id, user_id, path_idx) makes a second insert of the same
            ' path slot for one game and user fail.
            sogDataBase.ExecuteNonQuery("" &
                        "" & vbCrLf & "    CREATE TABLE IF NOT EXISTS games" &
                        "" & vbCrLf & "    (" &
                        "" & vbCrLf & "            id              INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            es_id           INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            title           TEXT," &
                        "" & vbCrLf & "            brand           TEXT," &
                        "" & vbCrLf & "            icon            BLOB," &
                        "" & vbCrLf & "            first_date      INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            first_time      INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            last_date       INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            last_time       INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            total_time      INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            PRIMARY KEY(id AUTOINCREMENT)" &
                        "" & vbCrLf & "    );" &
                        "" & vbCrLf & "    " &
                        "" & vbCrLf & "    CREATE TABLE IF NOT EXISTS gameinfo" &
                        "" & vbCrLf & "    (" &
                        "" & vbCrLf & "            game_id         INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            user_id         INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            path_idx        INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            path            TEXT," &
                        "" & vbCrLf & "            last_date       INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            last_time       INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            PRIMARY KEY(game_id,user_id,path_idx)" &
                        "" & vbCrLf & "    );" &
                        "" & vbCrLf & "    " &
                        "" & vbCrLf & "    CREATE TABLE IF NOT EXISTS gametag" &
                        "" & vbCrLf & "    (" &
                        "" & vbCrLf & "            game_id         INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            tag_id          INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            PRIMARY KEY(game_id,tag_id)" &
                        "" & vbCrLf & "    );" &
                        "" & vbCrLf & "    " &
                        "" & vbCrLf & "    CREATE TABLE IF NOT EXISTS gamelog" &
                        "" & vbCrLf & "    (" &
                        "" & vbCrLf & "            game_id         INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            user_id         INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            play_date       INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            play_time       INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            count_time      INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            comment         TEXT," &
                        "" & vbCrLf & "            PRIMARY KEY(game_id,user_id,play_date,play_time)" &
                        "" & vbCrLf & "    );" &
                        "" & vbCrLf & "    " &
                        "" & vbCrLf & "    CREATE TABLE sysset" &
                        "" & vbCrLf & "    (" &
                        "" & vbCrLf & "            prg_id          TEXT    NOT NULL DEFAULT ''," &
                        "" & vbCrLf & "            itemnm          TEXT    NOT NULL DEFAULT ''," &
                        "" & vbCrLf & "            user_id         INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            par_01          TEXT," &
                        "" & vbCrLf & "            par_02          TEXT," &
                        "" & vbCrLf & "            par_03          TEXT," &
                        "" & vbCrLf & "            dsc_01          TEXT," &
                        "" & vbCrLf & "            dsc_02          TEXT," &
                        "" & vbCrLf & "            PRIMARY KEY (prg_id,itemnm,user_id)" &
                        "" & vbCrLf & "    );" &
                        "" & vbCrLf & "    " &
                        "" & vbCrLf & "    CREATE TABLE IF NOT EXISTS tags" &
                        "" & vbCrLf & "    (" &
                        "" & vbCrLf & "            id              INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            name            TEXT," &
                        "" & vbCrLf & "            sort            INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            PRIMARY KEY(id AUTOINCREMENT)" &
                        "" & vbCrLf & "    );" &
                        "" & vbCrLf & "    " &
                        "" & vbCrLf & "    CREATE TABLE IF NOT EXISTS users" &
                        "" & vbCrLf & "    (" &
                        "" & vbCrLf & "            id              INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            name            TEXT," &
                        "" & vbCrLf & "            sort            INTEGER NOT NULL DEFAULT 0," &
                        "" & vbCrLf & "            PRIMARY KEY(id AUTOINCREMENT)" &
                        "" & vbCrLf & "    );" &
                        "" & vbCrLf & "    " &
                        "" & vbCrLf & "    INSERT INTO sysset(prg_id,itemnm,user_id,par_01,par_02,par_03,dsc_01,dsc_02) VALUES ('SYNCSAV','latest_ver',0,'0',NULL,NULL,'最新バージョン',NULL);" &
                        "" & vbCrLf & "    INSERT INTO SYSSET(prg_id,itemnm,user_id,par_01,par_02,par_03,dsc_01,dsc_02) VALUES ('SYNCSAV','licence',0,'" & vw_licence & "',NULL,NULL,'ライセンス',NULL);" &
                        "" & vbCrLf & "    INSERT INTO sysset(prg_id,itemnm,user_id,par_01,par_02,par_03,dsc_01,dsc_02) VALUES ('SYNCSAV','sort',0,'1','0',NULL,'並べ替え列','順序(0:昇順 1:降順)');" &
                        "" & vbCrLf & "    INSERT INTO sysset(prg_id,itemnm,user_id,par_01,par_02,par_03,dsc_01,dsc_02) VALUES ('SYNCSAV','update',0,'1',NULL,NULL,'更新チェック(0:しない 1:する)',NULL);" &
                        "", Nothing)

            ' Only a throw from the batch gives False; Update_Data then rolls back.
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' データ登録処理（ゲーム）
    ''' </summary>
    ''' <returns>True=正常終了、False=異常終了</returns>
    ''' <remarks>メインテーブルのデータを別テーブルに移します</remarks>
    Private Function DataInsert_game() As Boolean
        ' Counts the games inserted; each count becomes both the new games.id and the new name of
        ' the game's folder.
        Dim vw_cnt As Integer = 0
        Dim sr3 As System.IO.StreamReader = Nothing
        Dim XmlSerializer As System.Xml.Serialization.XmlSerializer
        Dim vw_iconbuf() As Byte
        Dim vw_Sql As String = String.Empty
        Dim params = New Dictionary(Of String, Object)  ' SQL文のパラメータ用変数
        ' The time integers drop leading zeros, so 09:05:07 becomes "090507" and then 90507. Every
        ' log row in one run shares these values.
        Dim vw_date As Integer = CInt(Now.ToString("yyyyMMdd"))
        Dim vw_time As Integer = CInt(Now.ToString("HHmmss"))

        Try
            'アイコンの初期値（このEXEファイルに設定されたアイコン画像）
            Dim Icon As System.Drawing.Image = System.Drawing.Icon.ExtractAssociatedIcon(System.AppDomain.CurrentDomain.BaseDirectory & "SyncSAVConvert.exe").ToBitmap
            Dim bmp As New System.Drawing.Bitmap(Icon)

            Dim bef As MemoryStream = New MemoryStream()
            bmp.Save(bef, Imaging.ImageFormat.Png)
            ' vw_iconbuf holds the PNG bytes and is shared by every games row inserted below.
            vw_iconbuf = bef.GetBuffer
            bef.Close()

            ' Only top-level folders of the sync folder are examined, in the order GetDirectories
            ' returns them, and that order fixes the ids.
            For Each vw_folder As String In IO.Directory.GetDirectories(Me.SyncSAVConf.SyncFolder, "*", IO.SearchOption.TopDirectoryOnly)
                Dim vw_work1 As String
                Dim vw_work2 As String
                Dim vw_work3 As String()

                vw_work1 = vw_folder & "\SyncSAV.xml"

                If File.Exists(vw_work1) Then
                    '==== データ読込処理 =====
                    vw_cnt += 1
                    sr3 = New System.IO.StreamReader(vw_work1, System.Text.Encoding.Default)
                    XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(SyncSAV))
                    GameUpdate = CType(XmlSerializer.Deserialize(sr3), SyncSAV)
                    'ファイルを閉じる
                    If sr3 IsNot Nothing Then sr3.Close()

                    ' One batch inserts the games row and a gamelog row under the same @id. The
                    ' log row's count_time takes @total_time.
                    vw_Sql = "" &
                         vbCrLf & "    INSERT INTO games" &
                         vbCrLf & "    (" &
                         vbCrLf & "            id," &
                         vbCrLf & "            es_id," &
                         vbCrLf & "            title," &
                         vbCrLf & "            brand," &
                         vbCrLf & "            icon," &
                         vbCrLf & "            first_date," &
                         vbCrLf & "            first_time," &
                         vbCrLf & "            last_date," &
                         vbCrLf & "            last_time," &
                         vbCrLf & "            total_time" &
                         vbCrLf & "    )" &
                         vbCrLf & "    VALUES" &
                         vbCrLf & "    (" &
                         vbCrLf & "            @id," &
                         vbCrLf & "            @es_id," &
                         vbCrLf & "            @title," &
                         vbCrLf & "            @brand," &
                         vbCrLf & "            @icon," &
                         vbCrLf & "            @first_date," &
                         vbCrLf & "            @first_time," &
                         vbCrLf & "            @last_date," &
                         vbCrLf & "            @last_time," &
                         vbCrLf & "            @total_time" &
                         vbCrLf & "    );" &
                         vbCrLf & "    INSERT INTO gamelog" &
                         vbCrLf & "    (" &
                         vbCrLf & "            game_id," &
                         vbCrLf & "            user_id," &
                         vbCrLf & "            play_date," &
                         vbCrLf & "            play_time," &
                         vbCrLf & "            count_time," &
                         vbCrLf & "            comment" &
                         vbCrLf & "    )" &
                         vbCrLf & "    VALUES" &
                         vbCrLf & "    (" &
                         vbCrLf & "            @id," &
                         vbCrLf & "            @user_id," &
                         vbCrLf & "            @play_date," &
                         vbCrLf & "            @play_time," &
                         vbCrLf & "            @total_time," &
                         vbCrLf & "            @comment" &
                         vbCrLf & "    );"

                    params.Clear()
                    params.Add("id", vw_cnt)
                    ' ESID is already an Integer, so Val and CInt pass its value through
                    ' unchanged.
                    params.Add("es_id", CInt(Val(GameUpdate.ESID)))
                    params.Add("title", GameUpdate.Title)
                    params.Add("brand", GameUpdate.Brand)
                    params.Add("icon", vw_iconbuf)

                    ' A missing or empty FirstPlay stores 0 and 0. A value that CDate cannot parse
                    ' throws, which fails the whole step.
                    If GameUpdate.FirstPlay IsNot Nothing Then
                        If GameUpdate.FirstPlay = "" Then
                            params.Add("first_date", 0)
                            params.Add("first_time", 0)
                        Else
                            params.Add("first_date", CInt(CDate(GameUpdate.FirstPlay).ToString("yyyyMMdd")))
                            params.Add("first_time", CInt(CDate(GameUpdate.FirstPlay).ToString("HHmmss")))
                        End If
                    Else
                        params.Add("first_date", 0)
                        params.Add("first_time", 0)
                    End If

                    ' UpDate follows the same rules as FirstPlay, filling last_date and last_time.
                    If GameUpdate.UpDate IsNot Nothing Then
                        If GameUpdate.UpDate = "" Then
                            params.Add("last_date", 0)
                            params.Add("last_time", 0)
                        Else
                            params.Add("last_date", CInt(CDate(GameUpdate.UpDate).ToString("yyyyMMdd")))
                            params.Add("last_time", CInt(CDate(GameUpdate.UpDate).ToString("HHmmss")))
                        End If
                    Else
                        params.Add("last_date", 0)
                        params.Add("last_time", 0)
                    End If

                    ' total_time is parsed only when both PlayTime and FirstPlay are set. For
                    ' example, "1.02:03:04" formats as "01020304" under ddhhmmss, giving 1020304.
                    ' A parse failure stores 0.
                    If GameUpdate.PlayTime IsNot Nothing Then
                        If GameUpdate.FirstPlay <> "" Then
                            Try
                                params.Add("total_time", CInt(TimeSpan.Parse(GameUpdate.PlayTime).ToString("ddhhmmss")))
                            Catch ex As Exception
                                params.Add("total_time", 0)
                            End Try
                        Else
                            params.Add("total_time", 0)
                        End If
                    Else
                        params.Add("total_time", 0)
                    End If

                    ' The log rows use the fixed user_id 999, because in first-PC mode the user
                    ' row is inserted only after this step.
                    params.Add("user_id", 999)
                    params.Add("play_date", vw_date)
                    params.Add("play_time", vw_time)
                    ' The comment marks each log row as migrated from the old version.
                    params.Add("comment", "旧バージョンから移行")

                    sogDataBase.ExecuteNonQuery(vw_Sql, params)

                    ' The XML and its .bak file are only queued here; Update_Data deletes them
                    ' once all database steps have succeeded.
                    Call SetFileData(enumKB._0_削除, vw_work1, "")
                    If System.IO.File.Exists(vw_work1 & ".bak") Then
                        Call SetFileData(enumKB._0_削除, vw_work1 & ".bak", "")
                    End If

                    ' Only the first subfolder that is not named onanism becomes SaveFolder; later
                    ' ones are left unchanged.
                    Dim vw_saved As Boolean = False
                    For Each vw_folder2 As String In IO.Directory.GetDirectories(vw_folder, "*", IO.SearchOption.TopDirectoryOnly)
                        vw_work2 = IO.Path.GetFileName(vw_folder2)
                        ' A subfolder named "onanism" is not renamed to SaveFolder itself. Its
                        ' first subfolder becomes SaveFolder and it becomes work. The first other
                        ' subfolder becomes SaveFolder directly; any further one keeps its name.
                        If vw_work2 = "onanism" Then
                            vw_work3 = IO.Directory.GetDirectories(vw_folder2, "*", IO.SearchOption.TopDirectoryOnly)
                            If vw_work3.Length > 0 AndAlso vw_work3(0) <> "" Then
                                Call SetFileData(enumKB._1_リネーム, vw_work3(0), "SaveFolder")
                            End If
                            Call SetFileData(enumKB._1_リネーム, vw_folder2, "work")
                        ElseIf vw_saved = False Then
                            vw_saved = True
                            Call SetFileData(enumKB._1_リネーム, vw_folder2, "SaveFolder")
                        End If
                    Next

                    ' The game folder is queued last, after its subfolders, so their queued paths
                    ' still hold the old folder name when they run.
                    Call SetFileData(enumKB._1_リネーム, vw_folder, vw_cnt.ToString)

                Else
                    ' A folder without SyncSAV.xml becomes a game only when it has an "onanism"
                    ' subfolder. Folders with neither are not counted, inserted or renamed.
                    vw_work3 = IO.Directory.GetDirectories(vw_folder, "*", IO.SearchOption.TopDirectoryOnly)
                    For iRec1 As Integer = 0 To UBound(vw_work3)
                        vw_work1 = IO.Path.GetFileName(vw_work3(iRec1))
                        If vw_work1 = "onanism" Then
                            vw_cnt += 1
                            ' This insert has no gamelog row, and the folder name serves as the
                            ' title; every date and time value is 0.
                            vw_Sql = "" &
                         vbCrLf & "    INSERT INTO games" &
                         vbCrLf & "    (" &
                         vbCrLf & "            id," &
                         vbCrLf & "            es_id," &
                         vbCrLf & "            title," &
                         vbCrLf & "            brand," &
                         vbCrLf & "            icon," &
                         vbCrLf & "            first_date," &
                         vbCrLf & "            first_time," &
                         vbCrLf & "            last_date," &
                         vbCrLf & "            last_time," &
                         vbCrLf & "            total_time" &
                         vbCrLf & "    )" &
                         vbCrLf & "    VALUES" &
                         vbCrLf & "    (" &
                         vbCrLf & "            @id," &
                         vbCrLf & "            @es_id," &
                         vbCrLf & "            @title," &
                         vbCrLf & "            @brand," &
                         vbCrLf & "            @icon," &
                         vbCrLf & "            @first_date," &
                         vbCrLf & "            @first_time," &
                         vbCrLf & "            @last_date," &
                         vbCrLf & "            @last_time," &
                         vbCrLf & "            @total_time" &
                         vbCrLf & "    );"

                            params.Clear()
                            params.Add("id", vw_cnt)
                            params.Add("es_id", 0)
                            params.Add("title", IO.Path.GetFileName(vw_folder))
                            params.Add("brand", "")
                            params.Add("icon", vw_iconbuf)
                            params.Add("first_date", 0)
                            params.Add("first_time", 0)
                            params.Add("last_date", 0)
                            params.Add("last_time", 0)
                            params.Add("total_time", 0)

                            sogDataBase.ExecuteNonQuery(vw_Sql, params)

                            Dim vw_wk2() As String = IO.Directory.GetDirectories(vw_work3(iRec1), "*", IO.SearchOption.TopDirectoryOnly)
                            ' Exit For limits this to the first subfolder. With no subfolders,
                            ' UBound is -1 and nothing is queued as SaveFolder.
                            For ii As Integer = 0 To UBound(vw_wk2)
                                vw_work2 = IO.Path.GetFileName(vw_wk2(ii))
                                ' The first subfolder is queued as SaveFolder before its parent is
                                ' queued as work, and that parent before the game folder.
                                Call SetFileData(enumKB._1_リネーム, vw_wk2(ii), "SaveFolder")
                                Exit For
                            Next
                            Call SetFileData(enumKB._1_リネーム, vw_work3(iRec1), "work")
                            ' The game folder is renamed to the same number as its games.id.
                            Call SetFileData(enumKB._1_リネーム, vw_folder, vw_cnt.ToString)

                        End If
                    Next

                End If

            Next
            ' True means every folder was processed; queued file operations still wait for
            ' Update_Data.
            Return True

        Catch ex As Exception
            'ファイルを閉じる
            If sr3 IsNot Nothing Then sr3.Close()
            ' Any error, such as an unparseable date or a failed insert, returns False after
            ' closing an open reader.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' データ登録処理（ゲームインフォメーション）
    ''' </summary>
    ''' <returns>True=正常終了、False=異常終了</returns>
    ''' <remarks>メインテーブルのデータを別テーブルに移します</remarks>
    Private Function DataInsert_gameinfo() As Boolean
        ' Adds the path rows of each Game.xml entry for the current user and, where an icon is
        ' present, updates the game's columns.
        Dim vw_Sql As String = String.Empty
        Dim params = New Dictionary(Of String, Object)  ' SQL文のパラメータ用変数
        Dim vw_ID As Integer
        Dim vw_wk1 As String

        Try
            '==== ゲーム数分ループ ====
            For iRec As Integer = 0 To GameList.Count - 1
                vw_ID = GetGameID(GameList(iRec).Title)
                ' Entries whose title matches no games row are skipped without an error.
                If vw_ID <> 0 Then
                    ' Only entries with an Icon have es_id, title, brand and icon replaced from
                    ' Game.xml; the others keep what DataInsert_game stored.
                    If GameList(iRec).Icon IsNot Nothing Then
                        vw_Sql = ""
                        vw_Sql = vw_Sql & vbCrLf & "    UPDATE"
                        vw_Sql = vw_Sql & vbCrLf & "            games"
                        vw_Sql = vw_Sql & vbCrLf & "    SET"
                        vw_Sql = vw_Sql & vbCrLf & "            es_id = @es_id,"
                        vw_Sql = vw_Sql & vbCrLf & "            title = @title,"
                        vw_Sql = vw_Sql & vbCrLf & "            brand = @brand,"
                        vw_Sql = vw_Sql & vbCrLf & "            icon  = @icon"
                        vw_Sql = vw_Sql & vbCrLf & "    WHERE"
                        vw_Sql = vw_Sql & vbCrLf & "            id = @game_id"

                        Dim vw_bef As MemoryStream = New MemoryStream(GameList(iRec).Icon)
                        Dim vw_BmpData As Bitmap = New Bitmap(vw_bef)

                        Dim Strm As MemoryStream = New MemoryStream()
                        ' The icon is re-encoded as PNG, the same format as the default icon.
                        vw_BmpData.Save(Strm, Imaging.ImageFormat.Png)
                        ' The bitmap reads its stream until it is saved.
                        vw_bef.Close()
                        Dim btmp() As Byte = Strm.GetBuffer
                        Strm.Close()

                        params.Clear()
                        params.Add("game_id", vw_ID)
                        params.Add("es_id", GameList(iRec).ESID)
                        params.Add("title", GameList(iRec).Title)
                        params.Add("brand", GameList(iRec).Brand)
                        params.Add("icon", btmp)

                        sogDataBase.ExecuteNonQuery(vw_Sql, params)
                    End If

                    ' The path_idx values are 1 for EXE, 2 for SaveFolder and 100 plus the slot
                    ' for SaveFile1 to SaveFile5, so SaveFile3 is stored as 103.
                    vw_Sql = ""
                    vw_Sql = vw_Sql & vbCrLf & "    INSERT INTO gameinfo"
                    vw_Sql = vw_Sql & vbCrLf & "    ("
                    vw_Sql = vw_Sql & vbCrLf & "            game_id,"
                    vw_Sql = vw_Sql & vbCrLf & "            user_id,"
                    vw_Sql = vw_Sql & vbCrLf & "            path_idx,"
                    vw_Sql = vw_Sql & vbCrLf & "            path,"
                    vw_Sql = vw_Sql & vbCrLf & "            last_date,"
                    vw_Sql = vw_Sql & vbCrLf & "            last_time"
                    vw_Sql = vw_Sql & vbCrLf & "    )"
                    vw_Sql = vw_Sql & vbCrLf & "    VALUES"
                    vw_Sql = vw_Sql & vbCrLf & "    ("
                    vw_Sql = vw_Sql & vbCrLf & "            @game_id,"
                    vw_Sql = vw_Sql & vbCrLf & "            @user_id,"
                    vw_Sql = vw_Sql & vbCrLf & "            @path_idx,"
                    vw_Sql = vw_Sql & vbCrLf & "            @path,"
                    vw_Sql = vw_Sql & vbCrLf & "            @last_date,"
                    vw_Sql = vw_Sql & vbCrLf & "            @last_time"
                    vw_Sql = vw_Sql & vbCrLf & "    );"

                    params.Clear()
                    params.Add("game_id", vw_ID)
                    ' m_userid must already have been set by DataRead_user in the same
                    ' transaction.
                    params.Add("user_id", m_userid)
                    params.Add("path_idx", 1)
                    params.Add("path", GameList(iRec).EXE)
                    ' Only the EXE row carries a last-played time, taken from Game.xml's UpDate;
                    ' the other rows store 0.
                    If GameList(iRec).UpDate IsNot Nothing Then
                        If GameList(iRec).UpDate = "" Then
                            params.Add("last_date", 0)
                            params.Add("last_time", 0)
                        Else
                            params.Add("last_date", CInt(CDate(GameList(iRec).UpDate).ToString("yyyyMMdd")))
                            params.Add("last_time", CInt(CDate(GameList(iRec).UpDate).ToString("HHmmss")))
                        End If
                    Else
                        params.Add("last_date", 0)
                        params.Add("last_time", 0)
                    End If

                    ' The same INSERT text is reused below with new parameters for each extra
                    ' path.
                    sogDataBase.ExecuteNonQuery(vw_Sql, params)

                    ' Trim turns a missing value into an empty string, so absent or blank save
                    ' folders add no row.
                    If Trim(GameList(iRec).SaveFolder) <> "" Then
                        params.Clear()
                        params.Add("game_id", vw_ID)
                        params.Add("user_id", m_userid)
                        params.Add("path_idx", 2)
                        params.Add("path", GameList(iRec).SaveFolder)
                        params.Add("last_date", 0)
                        params.Add("last_time", 0)
                        sogDataBase.ExecuteNonQuery(vw_Sql, params)
                    End If

                    vw_wk1 = ""
                    ' The loop walks the five SaveFile fields in turn, adding a row only for the
                    ' ones that are not blank.
                    For ii As Integer = 1 To 5
                        Select Case ii
                            Case 1
                                vw_wk1 = GameList(iRec).SaveFile1
                            Case 2
                                vw_wk1 = GameList(iRec).SaveFile2
                            Case 3
                                vw_wk1 = GameList(iRec).SaveFile3
                            Case 4
                                vw_wk1 = GameList(iRec).SaveFile4
                            Case 5
                                vw_wk1 = GameList(iRec).SaveFile5
                        End Select
                        If Trim(vw_wk1) <> "" Then
                            params.Clear()
                            params.Add("game_id", vw_ID)
                            params.Add("user_id", m_userid)
                            params.Add("path_idx", 100 + ii)
                            params.Add("path", vw_wk1)
                            params.Add("last_date", 0)
                            params.Add("last_time", 0)
                            sogDataBase.ExecuteNonQuery(vw_Sql, params)
                        End If
                    Next

                End If

            Next

            Return True

        Catch ex As Exception
            ' Any failure, such as a duplicate key or an unparseable UpDate, returns False, and
            ' Update_Data rolls back.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' データ登録処理（ユーザー）
    ''' </summary>
    ''' <returns>True=正常終了、False=異常終了</returns>
    ''' <remarks></remarks>
    Private Function DataInsert_user() As Boolean
        ' Adds a users row for the PC name and relies on AUTOINCREMENT to assign the id.
        Dim vw_Sql = String.Empty                       ' SQL文
        Dim params = New Dictionary(Of String, Object)  ' SQL文のパラメータ用変数

        Try
            ' There is no check for an existing name, so each run adds another row and
            ' DataRead_user picks the newest.
            vw_Sql = vw_Sql & "" &
                          vbCrLf & "    INSERT INTO users" &
                          vbCrLf & "    (" &
                          vbCrLf & "            name" &
                          vbCrLf & "    )" &
                          vbCrLf & "    VALUES" &
                          vbCrLf & "    (" &
                          vbCrLf & "            @name" &
                          vbCrLf & "    );"

            params.Clear()
            ' The name is trimmed here and again when it is read back, so both sides compare the
            ' same text.
            params.Add("@name", Trim(Me.TxUserNm.Text))
            '==== SQL発行 ====
            sogDataBase.ExecuteNonQuery(vw_Sql, params)

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region


#Region "ファンクション"

    ''' <summary>
    ''' フォルダ選択処理
    ''' </summary>
    ''' <param name="vv_SelectedPath">選択されたpath(開始位置)</param>
    ''' <returns>選択フォルダ名(選択されなかった場合は長さ０)</returns>
    ''' <remarks></remarks>
    Private Function FolderNameSet(Optional ByRef vv_SelectedPath As String = "") As String

        ' Shows a folder dialog and returns the chosen path, or an empty string on cancel or
        ' error.
        Dim FolderBrowserDialog As New FolderBrowserDialog   'フォルダ選択

        Try
            'ダイアログのタイトルを指定する
            FolderBrowserDialog.Description = "フォルダを選択してください"
            'ルートフォルダの指定
            If Trim(vv_SelectedPath) = "" Then
                ' A blank start path opens the dialog at the desktop.
                FolderBrowserDialog.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            Else
                FolderBrowserDialog.SelectedPath = vv_SelectedPath
            End If

            If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
                Return FolderBrowserDialog.SelectedPath
            Else
                Return ""
            End If

        Catch ex As Exception
            Return ""
        Finally
            ' The dialog is disposed on every path, including after an exception.
            If FolderBrowserDialog IsNot Nothing Then
                FolderBrowserDialog.Dispose()
                FolderBrowserDialog = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' The values match the KB cases that Update_Data handles: 0 deletes a file and 1 renames a
    ''' directory.
    ''' </summary>
    Private Enum enumKB
        _0_削除 = 0
        _1_リネーム = 1
    End Enum

    ''' <summary>
    ''' Selects the step sequence in Update_Data: 0 builds everything, and 1 adds only the user and
    ''' gameinfo rows.
    ''' </summary>
    Private Enum enum更新モード
        _0_1台目 = 0
        _1_2台目以降 = 1
    End Enum

    ''' <summary>
    ''' Writes into the empty slot at the upper bound and then grows the array by one. For example,
    ''' after ClearData the bound is 0; the first call fills slot 0 and grows the bound to 1, so n
    ''' calls leave slots 0 to n-1 filled. Errors are swallowed.
    ''' </summary>
    Private Sub SetFileData(ByVal vv_KB As enumKB, ByVal vv_PATH As String, ByVal vv_ReNAME As String)
        Try
            m_FileData(UBound(m_FileData)).KB = vv_KB
            m_FileData(UBound(m_FileData)).PATH = vv_PATH
            m_FileData(UBound(m_FileData)).ReNAME = vv_ReNAME
            ReDim Preserve m_FileData(UBound(m_FileData) + 1)

        Catch ex As Exception

        End Try
    End Sub


#End Region

End Class
