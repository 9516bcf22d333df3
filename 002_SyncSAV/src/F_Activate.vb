''' <summary>
''' A license-key entry dialog that is opened modally and closes with DialogResult OK or Cancel. On
''' load it blanks the key box and focuses it. OK, or Enter on a non-blank box, runs CheckData and
''' then stores F_Main.Encrypt of the raw, untrimmed text in F_Main.SyncSAVConf.Licence. Cancel
''' closes the dialog without touching that setting. Each handler catches its own exceptions, logs
''' them through F_Main.MakeLog under its own Error30x code, and shows the message to the user.
''' </summary>
Public Class F_Activate


    ' フォームの表示
    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            ' 初期設定
            Me.Text = "ライセンス認証"

            ' 画面をクリア
            ClearAll()
            ' フォーカスセット
            Me.ActiveControl = TextBox1

        Catch ex As Exception

            Dim LErr As String = "Error301"
            F_Main.MakeLog(LErr, ex.Message.ToString)

            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' If loading fails, the form is disposed rather than shown half set up.
            Me.Dispose()

        End Try

    End Sub


    ' 画面をクリアする
    Private Sub ClearAll()

        Try
            ' 項目をクリア
            TextBox1.Text = String.Empty

        Catch ex As Exception

            Dim LErr As String = "Error302"
            F_Main.MakeLog(LErr, ex.Message.ToString)

            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


    ' ライセンスキーの入力項目をチェック
    Public Function CheckData() As Boolean

        Try
            ' Trim removes only spaces, so a key made of nothing but spaces, such as "   ", counts
            ' as missing.
            If Trim(TextBox1.Text) = "" Then
                ' ライセンスキー未入力
                MessageBox.Show("ライセンスキーが入力されていません", F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            Return True

        Catch ex As Exception

            Dim LErr As String = "Error303"
            F_Main.MakeLog(LErr, ex.Message.ToString)

            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' An exception during the check counts as invalid input, so the caller does not save
            ' anything.
            Return False

        End Try

    End Function


    ' OK ボタンの処理
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Try
            ' 項目のチェック
            If CheckData() = False Then
                ' The dialog stays open with the stored license unchanged, so the user can correct
                ' the key.
                Exit Sub
            End If

            ' 問題なければメインフォームの設定を変更
            F_Main.SyncSAVConf.Licence = F_Main.Encrypt(TextBox1.Text)

            ' フォーム処理の優先度を上げる
            Me.DialogResult = DialogResult.OK
            ' DialogResult is set before Close so the caller of ShowDialog sees OK and knows the
            ' license was replaced.
            Me.Close()

        Catch ex As Exception

            Dim LErr As String = "Error304"
            F_Main.MakeLog(LErr, ex.Message.ToString)

            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


    ' キャンセルボタンの処理
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Try
            ' フォーム処理の優先度を上げる
            Me.DialogResult = DialogResult.Cancel
            ' Only the result changes here; SyncSAVConf.Licence keeps its previous value.
            Me.Close()

        Catch ex As Exception

            Dim LErr As String = "Error305"
            F_Main.MakeLog(LErr, ex.Message.ToString)

            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


    ' ライセンス入力欄でRETURNキーを押した時の処理
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown

        Try
            ' ライセンスキーが入っている場合にリターンでOKボタン処理
            Select Case e.KeyCode
                Case Keys.Enter
                    ' With this guard, Enter on a blank box does nothing, while clicking OK on a
                    ' blank box shows the warning from CheckData.
                    If Trim(TextBox1.Text) <> "" Then
                        ' PerformClick sends Enter through the same validation, save and close
                        ' path as the OK button.
                        Button1.PerformClick()
                    End If
            End Select

        Catch ex As Exception

            Dim LErr As String = "Error306"
            F_Main.MakeLog(LErr, ex.Message.ToString)

            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


End Class
