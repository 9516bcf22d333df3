Imports System.IO

''' <summary>
''' Add/edit-game dialog. ShowDialog(False) adds a game at F_Main.GameList(pSEQ) and
''' ShowDialog(True) edits that entry; OK also makes sure the game's folder exists in the sync
''' folder, moving the old one when an edit renames the game. F_Input, F_ESSearch and F_Process
''' fill its boxes.
''' </summary>
Public Class F_Setting

    '修正モード（True:修正 False:追加）
    Private pEditMode As Boolean = False

    ''' <summary>
    ''' 画面表示
    ''' </summary>
    ''' <param name="vvEditMode">True:修正 False:追加</param>
    Public Overloads Function ShowDialog(ByVal vvEditMode As Boolean) As DialogResult
        ' pEditMode must be set before MyBase.ShowDialog, because the Load handler reads it while
        ' the form opens. A plain ShowDialog() call keeps whatever mode was set last.
        pEditMode = vvEditMode
        Return MyBase.ShowDialog()
    End Function

    ' フォームの表示
    Private Sub F_Setting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' 画面をクリア
            For Each vvCtrl As Control In Me.Controls
                ' Me.Controls holds only the form's direct children, so a text box inside a
                ' container would not be cleared here.
                If TypeOf vvCtrl Is TextBox Then vvCtrl.Text = String.Empty
            Next

            If pEditMode Then
                Me.Text = "ゲームの修正"
                ' In edit mode the entry at F_Main.pSEQ is read, so the caller must point pSEQ at
                ' an existing GameList index before opening the dialog.
                With F_Main.GameList(F_Main.pSEQ)
                    TextBox1.Text = .Title
                    TextBox2.Text = .Brand
                    ' An ESID of 0 is shown as an empty box. On OK, Val turns an empty box back
                    ' into 0, so an unchanged entry keeps 0.
                    If .ESID <> 0 Then TextBox5.Text = CStr(.ESID)
                    TextBox3.Text = .EXE
                    TextBox4.Text = .SaveFolder
                    TextBox6.Text = .SaveFile1
                    TextBox7.Text = .SaveFile2
                    TextBox8.Text = .SaveFile3
                    TextBox9.Text = .SaveFile4
                    TextBox10.Text = .SaveFile5
                End With
            Else
                Me.Text = "ゲームの追加"
            End If

            ' フォーカスセット
            Me.ActiveControl = TextBox1

        Catch ex As Exception
            F_Main.MakeLog("Error801", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' 既存ゲーム・データベース・プロセスから追加
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, Button2.Click, Button3.Click
        Try
            ' 各画面がこの画面の項目を設定する
            Select Case True
                ' Select Case True runs the first Case that is True, which here is the one
                ' matching the clicked button. Each dialog writes into this form's boxes rather
                ' than returning a value.
                Case sender Is Button1
                    F_Input.ShowDialog()
                Case sender Is Button2
                    F_ESSearch.ShowDialog()
                Case sender Is Button3
                    F_Process.ShowDialog()
            End Select
        Catch ex As Exception
            F_Main.MakeLog("Error802", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' 実行EXE・セーブファイルの参照
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click, Button8.Click,
        Button9.Click, Button10.Click, Button11.Click, Button12.Click
        Try
            ' 参照ボタンの左にあるテキストボックスに設定
            Dim vvBox As TextBox = Me.GetNextControl(CType(sender, Control), False)
            Using vvFileDlg As New OpenFileDialog
                ' Only the EXE browse button (Button6) offers the .exe filter first; the save-file
                ' buttons accept any file.
                If sender Is Button6 Then
                    vvFileDlg.Filter = "実行ファイル (*.exe)|*.exe|すべてのファイル (*.*)|*.*"
                Else
                    vvFileDlg.Filter = "すべてのファイル (*.*)|*.*"
                End If
                If vvFileDlg.ShowDialog() = DialogResult.OK Then
                    vvBox.Text = vvFileDlg.FileName
                End If
            End Using
        Catch ex As Exception
            F_Main.MakeLog("Error803", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' セーブフォルダの参照
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Try
            Using vvDirDlg As New FolderBrowserDialog
                vvDirDlg.Description = "セーブデータのフォルダを選択してください"
                If vvDirDlg.ShowDialog() = DialogResult.OK Then
                    TextBox4.Text = vvDirDlg.SelectedPath
                End If
            End Using
        Catch ex As Exception
            F_Main.MakeLog("Error804", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' 入力項目をチェック
    Public Function CheckData() As Boolean
        Try
            ' Titles made only of spaces are refused too, because Trim reduces them to "".
            If Trim(TextBox1.Text) = "" Then
                MessageBox.Show("タイトルが入力されていません", F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            ' File.Exists returns False for an empty or invalid path rather than throwing, so an
            ' empty EXE box gets this message as well. This check also means the icon extraction
            ' under OK finds the file.
            If Not File.Exists(TextBox3.Text) Then
                MessageBox.Show("ゲーム実行EXEが見つかりません", F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            Return True
        Catch ex As Exception
            F_Main.MakeLog("Error805", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ' OK ボタンの処理
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim vvGame As F_Main.Game
        Dim vvOldTitle As String = String.Empty

        Try
            ' 項目のチェック
            If CheckData() = False Then Exit Sub

            ' 修正時は登録済みのゲームを書き換え（UpDateはそのまま）
            If pEditMode Then
                ' In edit mode the old title is kept before the boxes overwrite it, so the sync
                ' folder can be moved afterwards.
                vvGame = F_Main.GameList(F_Main.pSEQ)
                vvOldTitle = vvGame.Title
            Else
                vvGame = New F_Main.Game
            End If
            vvGame.Title = TextBox1.Text
            vvGame.Brand = TextBox2.Text
            ' Val reads the leading number and ignores the rest: "12abc" gives 12 and "" gives 0.
            ' CInt then throws only beyond Integer range, and that error is logged by the catch
            ' below.
            vvGame.ESID = CInt(Val(TextBox5.Text))
            vvGame.EXE = TextBox3.Text
            vvGame.SaveFolder = TextBox4.Text
            vvGame.SaveFile1 = TextBox6.Text
            vvGame.SaveFile2 = TextBox7.Text
            vvGame.SaveFile3 = TextBox8.Text
            vvGame.SaveFile4 = TextBox9.Text
            vvGame.SaveFile5 = TextBox10.Text

            ' 実行EXEのアイコンをPNGで保存
            Using vvIcon As Icon = Icon.ExtractAssociatedIcon(vvGame.EXE), vvBitmap As Bitmap = vvIcon.ToBitmap,
                  vvStream As New MemoryStream
                ' The icon is stored as PNG bytes in vvGame.Icon. ToArray copies the bytes out
                ' before the Using block disposes the icon, the bitmap and the stream.
                vvBitmap.Save(vvStream, Imaging.ImageFormat.Png)
                vvGame.Icon = vvStream.ToArray
            End Using

            If Not pEditMode Then
                ' The new game is inserted at pSEQ, pushing the entry already there one place
                ' down. This happens only after the icon step, so a failed extraction leaves
                ' GameList unchanged in add mode.
                F_Main.GameList.Insert(F_Main.pSEQ, vvGame)
            End If

            ' 同期フォルダにゲームのフォルダを作成（修正でタイトルが変わった時は元のフォルダを移動）
            Dim vvSyncFolder As String = F_Main.SyncSAVConf.SyncFolder & "\"
            ' The move runs only when an edit changes the title and the old folder exists.
            ' Otherwise CreateDirectory runs, and it does nothing for a folder that already
            ' exists, so an edit that keeps its title has no effect on disk. Directory.Move throws
            ' if the target folder exists, and the catch below reports that.
            If pEditMode AndAlso vvOldTitle <> vvGame.Title AndAlso Directory.Exists(vvSyncFolder & vvOldTitle) Then
                Directory.Move(vvSyncFolder & vvOldTitle, vvSyncFolder & vvGame.Title)
            Else
                Directory.CreateDirectory(vvSyncFolder & vvGame.Title)
            End If

            ' DialogResult.OK tells the caller of ShowDialog(vvEditMode) that the entry was saved.
            ' On any caught error the dialog stays open with its boxes intact.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            F_Main.MakeLog("Error806", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' キャンセルボタンの処理
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Try
            ' Cancel returns DialogResult.Cancel so the caller can tell it apart from OK.
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            F_Main.MakeLog("Error807", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
