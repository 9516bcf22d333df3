''' <summary>
''' Lists running processes in a three-column grid of PID, window title and executable path, then
''' hands the chosen executable path back to the settings form. Loading fills the grid once from a
''' process snapshot. Only processes with both a main window title and a readable module path are
''' shown. Enter, double-click or Button1 all go through CheckData, copy the path into
''' F_Setting.TextBox3 and close with OK, while Button2 closes with Cancel. Every handler logs
''' failures through F_Main.MakeLog under its own error ID and shows the message.
''' </summary>
Public Class F_Process
    '2020.02.29
    Private Sub F_Process_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Text = "プロセスからゲーム追加"
            ' Clear removes the columns as well as the items, so the three columns added below are
            ' the only ones.
            ListView1.Clear()
            ListView1.View = Windows.Forms.View.Details
            ListView1.FullRowSelect = True
            ListView1.MultiSelect = False
            ListView1.Columns.Add("PID", 50, HorizontalAlignment.Left)
            ListView1.Columns.Add("タイトル", 150, HorizontalAlignment.Left)
            ListView1.Columns.Add("実行EXE", 300, HorizontalAlignment.Left)

            ListView1.Items.Clear()
            Dim tmpPID As String
            Dim tmpTitle As String
            Dim tmpEXE As String
            Dim tmpList As System.Diagnostics.Process()
            ' The list is filled once from this snapshot, so processes started after the form
            ' opens do not appear.
            tmpList = System.Diagnostics.Process.GetProcesses()
            For Each tmpProc As Process In tmpList
                tmpPID = String.Empty
                tmpTitle = String.Empty
                tmpEXE = String.Empty
                tmpPID = tmpProc.Id
                tmpTitle = tmpProc.MainWindowTitle
                ' Processes without a main window title are skipped before MainModule is read.
                If tmpTitle <> "" Then
                    Try
                        ' MainModule throws for processes this program cannot inspect; the
                        ' exception is swallowed so tmpEXE stays empty and the check below drops
                        ' the row.
                        tmpEXE = tmpProc.MainModule.FileName
                    Catch ex As Exception
                    End Try
                    ' Only rows with a path are added, so SubItems(2) always holds an executable
                    ' path for the selection handlers.
                    If tmpTitle <> "" And tmpEXE <> "" Then
                        Dim tmpLI As New ListViewItem
                        tmpLI.Text = tmpPID
                        tmpLI.SubItems.Add(tmpTitle)
                        tmpLI.SubItems.Add(tmpEXE)
                        ListView1.Items.Add(tmpLI)
                    End If
                End If
            Next

        Catch ex As Exception
            ' Error601 through Error605 identify which handler failed in the log.
            Dim pErrorID As String = "Error601"
            F_Main.MakeLog(pErrorID, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    '2020.02.29
    Private Sub ListView1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListView1.KeyDown
        Try
            Dim tmpLI As ListViewItem
            With ListView1
                Select Case e.KeyCode
                    Case Keys.Enter
                        If .SelectedItems.Count = 1 Then
                            ' The Count = 1 test already holds here, so CheckData only repeats the
                            ' selection check.
                            If Not CheckData() Then Exit Sub
                            tmpLI = ListView1.SelectedItems(0)
                            ' SubItems(2) is the executable column; the path is written into
                            ' F_Setting before the form closes.
                            F_Setting.TextBox3.Text = tmpLI.SubItems(2).Text
                            Me.DialogResult = System.Windows.Forms.DialogResult.OK
                            Me.Close()
                        End If
                End Select
            End With
        Catch ex As Exception
            Dim pErrorID As String = "Error602"
            F_Main.MakeLog(pErrorID, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    '2020.02.29
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, ListView1.DoubleClick
        ' This handler serves both Button1 and a double-click on the list, so both behave the same
        ' as Enter.
        Try
            If Not CheckData() Then Exit Sub
            ' CheckData has ensured at least one selected item, and MultiSelect = False limits it
            ' to exactly one.
            Dim tmpLI As ListViewItem = ListView1.SelectedItems(0)
            F_Setting.TextBox3.Text = tmpLI.SubItems(2).Text
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Dim pErrorID As String = "Error603"
            F_Main.MakeLog(pErrorID, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    '2020.02.29
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            ' With Cancel, F_Setting.TextBox3 is left unchanged.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            Dim pErrorID As String = "Error604"
            F_Main.MakeLog(pErrorID, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    '2020.02.29
    Public Function CheckData() As Boolean
        Try
            ' With no selection, the user is warned and the caller gets False and stops.
            If ListView1.SelectedItems.Count = 0 Then
                MessageBox.Show("タイトルが選択されていません", F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            Return True
        Catch ex As Exception
            Dim pErrorID As String = "Error605"
            F_Main.MakeLog(pErrorID, ex.Message.ToString)
            MessageBox.Show(ex.Message.ToString, F_Main.pProjectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' An error is treated the same as having no valid selection.
            Return False
        End Try
    End Function
End Class
