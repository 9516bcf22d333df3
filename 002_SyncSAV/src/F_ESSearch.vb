' Searches the esgamelist table of the local SQLite database for titles or brands that contain a
' keyword, and lists the hits in three columns. On confirmation it copies the chosen row's title,
' brand and ID into text boxes on F_Setting, then closes with DialogResult.OK. The load handler
' builds the columns and resets the inputs. Enter in the keyword box and the search button both
' lead to DataRead, while Enter on the list, double-click and the OK button each run CheckData
' before copying. Each handler catches exceptions, writes a numbered entry through F_Main.MakeLog
' and shows the message, and DataRead_VerChk separately reads a version value from SYSCON.
Imports System.Data.SQLite

Public Class F_ESSearch
    ''' <summary>
    ''' 起動時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub F_ESSearch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            '--- タイトルをセット
            Me.Text = "データベースから追加"
            '---リストビューのリセット
            Me.ListView1.Clear()
            '画面を表示し、デザインとしてDetailsを指定
            ListView1.View = View.Details
            '行全体を選択するモード(FullRowSelect)
            ListView1.FullRowSelect = True
            ' ただし，1つの行のみ選択可とする
            ListView1.MultiSelect = False
            '最初の[列ヘッダー名、幅、揃え方]を指定
            ListView1.Columns.Add("タイトル", 200, HorizontalAlignment.Left)
            ListView1.Columns.Add("ブランド", 200, HorizontalAlignment.Left)
            ' Column order title, brand, ID matches the order DataRead adds text and subitems, and
            ' the SubItems(0), (1), (2) indexes copied to F_Setting depend on it.
            ListView1.Columns.Add("ErogameScape ID", 120, HorizontalAlignment.Left)

            '有効データの検索
            ClearAll()

            '--- アクティブコントロールの指定
            Me.ActiveControl = Me.TextBox1

        Catch ex As Exception
            F_Main.MakeLog("Error401", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#Region "イベント処理"
    ''' <summary>
    ''' テキストボックスキー押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        Try
            ' Enter is routed through Button3.PerformClick so it gets the same blank-keyword check
            ' as clicking the search button.
            Select Case e.KeyCode
                Case Keys.Enter
                    Me.Button3.PerformClick()
            End Select
        Catch ex As Exception
            F_Main.MakeLog("Error402", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' リストビューキー押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ListView1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListView1.KeyDown
        Try

            Select Case e.KeyCode
                Case Keys.Enter
                    'アイテム選択数1未満なら何もせず終了
                    If Me.ListView1.SelectedItems.Count <> 1 Then
                        Exit Sub
                    End If
                    'データチェック
                    If CheckData() = False Then
                        Exit Sub
                    End If
                    Dim listviewItem As ListViewItem = Me.ListView1.SelectedItems(0)
                    ' SubItems(0) is the item's own Text (the title), 1 is the brand and 2 the
                    ' ESID, so TextBox5 receives the ID as text.
                    F_Setting.TextBox1.Text = listviewItem.SubItems(0).Text
                    F_Setting.TextBox2.Text = listviewItem.SubItems(1).Text
                    F_Setting.TextBox5.Text = listviewItem.SubItems(2).Text
                    ' DialogResult is set before Close so the code that opened this form can tell
                    ' a pick from a cancel.
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
            End Select
        Catch ex As Exception
            F_Main.MakeLog("Error403", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' リストビューダブルクリック・OKボタン処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, ListView1.DoubleClick
        Try
            'データチェック
            If CheckData() = False Then
                Exit Sub
            End If
            Dim listviewItem As ListViewItem = Me.ListView1.SelectedItems(0)
            F_Setting.TextBox1.Text = listviewItem.SubItems(0).Text
            F_Setting.TextBox2.Text = listviewItem.SubItems(1).Text
            F_Setting.TextBox5.Text = listviewItem.SubItems(2).Text
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            F_Main.MakeLog("Error404", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' キャンセルボタン処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            F_Main.MakeLog("Error405", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' 検索ボタン処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            '--- 検索キーがスペースだけの場合
            If Trim(Me.TextBox1.Text) = "" Then
                MessageBox.Show("検索キーワードが入力されていません", F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            DataRead(Trim(Me.TextBox1.Text))

        Catch ex As Exception
            F_Main.MakeLog("Error406", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


#End Region

#Region "内部処理"

    Private Sub ClearAll()
        Try
            RadioButton1.Checked = True
            TextBox1.Text = String.Empty
            ' Only the rows are cleared here; the column headers built in the load handler stay.
            ListView1.Items.Clear()
        Catch ex As Exception
            F_Main.MakeLog("Error407", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' 必須項目チェック
    ''' </summary>
    ''' <returns></returns>
    Public Function CheckData() As Boolean
        Try
            '--- リストビューの未入力チェック
            If ListView1.SelectedItems.Count = 0 Then
                MessageBox.Show("タイトルが選択されていません", F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            Return True
        Catch ex As Exception
            F_Main.MakeLog("Error408", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' False on an exception makes both callers skip copying values into F_Setting.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' 指定された値でSQLite検索
    ''' </summary>
    ''' <returns></returns>
    Private Function DataRead(vvSearchStr As String) As Boolean
        Dim vSQL As String = String.Empty
        Dim vReader As SQLiteDataReader = Nothing
        ' Connection and command are created before Try so the Finally block can dispose them even
        ' when setup fails.
        Dim vCn As New SQLiteConnection
        Dim vCommand As New SQLiteCommand
        Dim vRet As Boolean
        Try
            '--- DB内オープン処理
            Dim vCnnStr As SQLiteConnectionStringBuilder = New SQLiteConnectionStringBuilder
            ' Path and file name are joined with no separator, so pAppPath must already end with
            ' one.
            vCnnStr.DataSource = F_Main.pAppPath & F_Main.pSQLiteDB1

            vCn.ConnectionString = vCnnStr.ToString

            vSQL = ""
            vSQL &= vbCrLf & "    SELECT"
            vSQL &= vbCrLf & "            id              AS ESID,"
            vSQL &= vbCrLf & "            gamename        AS タイトル,"
            vSQL &= vbCrLf & "            brandname       AS ブランド"
            vSQL &= vbCrLf & "    FROM"
            vSQL &= vbCrLf & "            esgamelist"
            vSQL &= vbCrLf & "    WHERE"
            ' Select Case True takes the first checked radio button, and one of the two must be
            ' checked for the WHERE clause to get a condition.
            Select Case True
                Case Me.RadioButton1.Checked = True
                    vSQL &= vbCrLf & "            gamename  LIKE @SearchStr"
                Case Me.RadioButton2.Checked = True
                    vSQL &= vbCrLf & "            brandname LIKE @SearchStr"
            End Select

            vSQL &= vbCrLf & "    ORDER BY"
            vSQL &= vbCrLf & "            id"
            '--- レコードの取得
            vCn.Open()
            vCommand.CommandType = CommandType.Text
            vCommand.CommandText = vSQL
            ' The keyword is bound as a parameter and wrapped in percent signs for a contains
            ' match, e.g. "abc" becomes "%abc%"; any % or _ typed by the user still act as LIKE
            ' wildcards.
            vCommand.Parameters.AddWithValue("@SearchStr", "%" & vvSearchStr & "%")
            vCommand.Connection = vCn
            vReader = vCommand.ExecuteReader()

            '--- データがある場合
            If (vReader.HasRows) Then
                Me.ListView1.Items.Clear()

                Do While vReader.Read()
                    Dim item As New ListViewItem
                    ' The aliases タイトル, ブランド and ESID from the SELECT are the keys read here, so
                    ' renaming an alias means changing these lookups too.
                    item.Text = vReader.Item("タイトル")
                    item.SubItems.Add(vReader.Item("ブランド"))
                    item.SubItems.Add(vReader.Item("ESID"))
                    Me.ListView1.Items.Add(item)
                Loop
            Else
                Me.ListView1.Items.Clear()
                MessageBox.Show("該当するタイトルが存在しません", F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' True is returned whether or not rows were found; only an exception yields False, and
            ' Button3_Click ignores the result.
            vRet = True
        Catch ex As Exception
            F_Main.MakeLog("Error409", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString)
            vRet = False
        Finally
            '--- リソースの開放

            If vReader IsNot Nothing Then
                vReader.Close()
                vReader = Nothing
            End If
            vCommand.Dispose()
            vCn.Close()

        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' DBバージョンチェック
    ''' </summary>
    ''' <returns></returns>
    Public Function DataRead_VerChk() As String
        Dim vSQL As String = String.Empty
        Dim vReader As SQLiteDataReader = Nothing
        Dim vCn As New SQLiteConnection
        Dim vCommand As New SQLiteCommand

        ' Reads ESUpdate from the SYSCON row whose CD is 1, returning that value or an empty
        ' string.
        Try
            '--- DB内オープン処理
            Dim vCnnStr As SQLiteConnectionStringBuilder = New SQLiteConnectionStringBuilder
            vCnnStr.DataSource = F_Main.pAppPath & F_Main.pSQLiteDB1

            vCn.ConnectionString = vCnnStr.ToString

            vSQL = ""
            vSQL &= vbCrLf & "    SELECT"
            vSQL &= vbCrLf & "            ESUpdate        AS DBVer"
            vSQL &= vbCrLf & "    FROM"
            vSQL &= vbCrLf & "            SYSCON"
            vSQL &= vbCrLf & "    WHERE"
            vSQL &= vbCrLf & "            CD = 1"

            '--- レコードの取得
            vCn.Open()
            vCommand.CommandType = CommandType.Text
            vCommand.CommandText = vSQL
            vCommand.Connection = vCn
            vReader = vCommand.ExecuteReader()

            '--- データがある場合
            If (vReader.HasRows) Then
                If vReader.Read() Then
                    ' Only the first matching row is read, and returning from inside Try still
                    ' runs the Finally block, so the reader and connection are closed after the
                    ' value is taken.
                    Return vReader.Item("DBVer")
                End If
            End If

            Return ""
        Catch ex As Exception
            F_Main.MakeLog("Error410", ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString)
            ' An error returns the same empty string as a missing row, so a caller cannot tell the
            ' two apart from the result.
            Return ""
        Finally
            '--- リソースの開放

            If vReader IsNot Nothing Then
                vReader.Close()
                vReader = Nothing
            End If
            vCommand.Dispose()
            ' Closing here runs on every path, including the early return of the version value.
            vCn.Close()

        End Try

    End Function

#End Region


End Class
