''' <summary>
''' An about dialog that shows the product name and version, a license description from
''' F_Main.obj.ActStr, the form's own icon at 48x48, the update-check preference and a web link.
''' Only the OK handler writes CheckBox1 back to F_Main.SyncSAVConf.UpdateChk, so closing by any
''' other means leaves the preference unchanged. Clicking the link opens F_Main.pUrl through
''' Process.Start. Errors are logged through F_Main.MakeLog with Error70x codes and shown to the
''' user.
''' </summary>
Public Class F_Version


    ' フォームの表示
    Private Sub F_Version_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim LStr As String = ""

        Try
            ' 初期設定
            Me.Text = "バージョン情報"

            Label2.Text = F_Main.pProjectName & " Version " & F_Main.pVersion

            LStr = F_Main.obj.ActStr(F_Main.pMode, True)
            Label4.Text = "Licence : " & LStr

            ' ToBitmap creates a separate bitmap, so the temporary 48x48 icon can be disposed
            ' straight after and the picture box keeps its image.
            Dim Ico As New Icon(Me.Icon, 48, 48)
            PictureBox1.Image = Ico.ToBitmap
            Ico.Dispose()

            ' 更新チェックのデフォルト設定（_CheckBox1）
            CheckBox1.Checked = F_Main.SyncSAVConf.UpdateChk

            LinkLabel1.Text = F_Main.pUrl

        Catch ex As Exception

            Dim LErr As String = "Error701"
            F_Main.MakeLog(LErr, ex.Message.ToString)

            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' If loading fails, the form is disposed rather than shown with partly filled labels.
            Me.Dispose()

        End Try

    End Sub


    ' OK ボタンの処理
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Try
            ' OK ボタン

            ' 更新チェックの設定
            F_Main.SyncSAVConf.UpdateChk = CheckBox1.Checked

            ' フォーム処理の優先度を上げる
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception

            Dim LErr As String = "Error702"
            F_Main.MakeLog(LErr, ex.Message.ToString)

            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


    ' リンクボタン
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        Try
            ' A failure to open the address is logged and shown instead of escaping the click
            ' handler.
            Process.Start(F_Main.pUrl)

        Catch ex As Exception

            Dim LErr As String = "Error703"
            F_Main.MakeLog(LErr, ex.Message.ToString)

            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub


End Class
