' Lists game folders under the configured sync folder that are not yet registered, so the user can
' pick one to prefill the settings form. On load, each immediate subfolder's SyncSAV.xml is
' deserialized into the shared F_Main.GameUpdate, and its title is compared against
' F_Main.GameList. Each unmatched game becomes a row of title, brand and ID. Enter, double-click
' or Button1 copies the selected row into F_Setting's text boxes and closes with OK, while Button2
' closes with Cancel. Each handler logs failures through F_Main.MakeLog under its own error code
' and shows a message box.
Imports System.io
Imports SSLib

Public Class F_Input
    Private Sub F_Input_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Declared outside the loop so the Finally block can still close a reader left open when
        ' an exception escapes the scan.
        Dim sr As StreamReader = Nothing
        Dim exist As Boolean = False
        Try
            Me.Text = "既存ゲームの追加"
            ListView1.Clear()
            ListView1.View = View.Details
            ListView1.FullRowSelect = True
            ListView1.MultiSelect = False
            ListView1.Columns.Add("タイトル", 200, HorizontalAlignment.Left)
            ListView1.Columns.Add("ブランド", 200, HorizontalAlignment.Left)
            ListView1.Columns.Add("ErogameScape ID", 120, HorizontalAlignment.Left)

            ListView1.Items.Clear()
            'ローカルゲームリストの作成
            For Each folder1 In Directory.GetDirectories(F_Main.SyncSAVConf.SyncFolder, "*", System.IO.SearchOption.TopDirectoryOnly)
                ' Subfolders without this file are passed over silently.
                Dim filepath As String = folder1 + "\SyncSAV.xml"
                If File.Exists(filepath) Then
                    Try
                        ' Reads with Encoding.Default, the system's default code page, rather than
                        ' forcing UTF-8.
                        sr = New StreamReader(filepath, System.Text.Encoding.Default)
                        Dim ser As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(F_Main.SyncSAV))
                        ' Overwrites the shared F_Main.GameUpdate on each pass, so after loading
                        ' it holds the data of the last file read successfully.
                        F_Main.GameUpdate = CType(ser.Deserialize(sr), F_Main.SyncSAV)
                    Catch ex As Exception
                        ' A file that cannot be read is reported and its folder skipped; the scan
                        ' goes on with the next folder.
                        If sr IsNot Nothing Then sr.Close()
                        F_Main.MakeLog("Error501", ex.Message.ToString)
                        MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Continue For
                    End Try
                    If sr IsNot Nothing Then sr.Close()

                    ' Starts True and turns False if any registered game has exactly the same
                    ' title (case-sensitive match). The loop keeps scanning the whole list even
                    ' after a match.
                    exist = True
                    For i As Integer = 0 To F_Main.GameList.Count - 1
                        If F_Main.GameList(i).Title = F_Main.GameUpdate.Title Then
                            exist = False
                        End If
                    Next

                    If exist Then
                        Dim lvi As New ListViewItem
                        lvi.Text = F_Main.GameUpdate.Title
                        lvi.SubItems.Add(F_Main.GameUpdate.Brand)
                        ' An ESID of 0 is shown as an empty cell, so every row still has a third
                        ' subitem for the handlers to read.
                        If F_Main.GameUpdate.ESID <> 0 Then
                            lvi.SubItems.Add(CStr(F_Main.GameUpdate.ESID))
                        Else
                            lvi.SubItems.Add("")
                        End If

                        ListView1.Items.Add(lvi)
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any other error ends the scan; rows already added stay listed.
            Dim Errnum As String = "Error501"
            F_Main.MakeLog(Errnum, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If sr IsNot Nothing Then sr.Close()
        End Try
    End Sub

    Private Sub ListView1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListView1.KeyDown
        Try
            Dim lvi As ListViewItem
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Enter with nothing selected does nothing, so CheckData is only reached when
                    ' a row is selected.
                    If ListView1.SelectedItems.Count = 1 Then
                        If CheckData() = False Then Exit Sub
                        lvi = ListView1.SelectedItems(0)
                        ' SubItems(0) is the item's own text (the title), 1 is the brand and 2 is
                        ' the ID string, which may be empty.
                        F_Setting.TextBox1.Text = lvi.SubItems(0).Text
                        F_Setting.TextBox2.Text = lvi.SubItems(1).Text
                        F_Setting.TextBox5.Text = lvi.SubItems(2).Text
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                        Me.Close()
                    End If
            End Select
        Catch ex As Exception
            Dim Errnum As String = "Error502"
            F_Main.MakeLog(Errnum, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by double-click and Button1. CheckData must pass before SelectedItems(0) is read, or
    ''' indexing an empty selection would throw.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles ListView1.DoubleClick, Button1.Click
        Dim lvi As ListViewItem
        Try
            If CheckData() = False Then Exit Sub
            lvi = ListView1.SelectedItems(0)
            F_Setting.TextBox1.Text = lvi.SubItems(0).Text
            F_Setting.TextBox2.Text = lvi.SubItems(1).Text
            F_Setting.TextBox5.Text = lvi.SubItems(2).Text
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Dim Errnum As String = "Error503"
            F_Main.MakeLog(Errnum, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            ' Cancel lets the caller of ShowDialog see that no game was chosen.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            Dim Errnum As String = "Error504"
            F_Main.MakeLog(Errnum, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False after a warning when no row is selected. With MultiSelect off, at most one row
    ''' can ever be selected.
    ''' </summary>
    Public Function CheckData() As Boolean
        Try
            If ListView1.SelectedItems.Count = 0 Then
                MessageBox.Show("タイトルが選択されていません", F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            Return True

        Catch ex As Exception
            Dim Errnum As String = "Error505"
            F_Main.MakeLog(Errnum, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' An error counts as a failed check, so callers stop without filling F_Setting.
            Return False
        End Try
    End Function
End Class
