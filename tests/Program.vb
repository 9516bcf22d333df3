''' <summary>
''' Child processes for the jobs that end the process with End: "convert-cancel" clicks the
''' converter's Cancel once its window is shown; "main" starts F_Main in the folder given, prints
''' each message box it answers and, when pairs of a title and a menu item follow, selects and
''' clicks each, then closes.
''' </summary>
Module Program
    Sub Main(ByVal vvArgs() As String)
        Dim vvTimer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler vvTimer.Tick, Sub()
                                     For Each vvForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         If vvForm.GetType().Name = "MessageBoxForm" AndAlso vvForm.Visible Then
                                             Console.WriteLine(GetField(vvForm, "msgbox_text"))
                                             vvForm.DialogResult = DialogResult.OK
                                         End If
                                     Next
                                 End Sub
        vvTimer.Start()
        Select Case vvArgs(0)
            Case "convert-cancel"
                Dim vvForm As New SyncSAVConvert.Form1()
                AddHandler vvForm.Shown, Sub()
                                             Console.WriteLine("shown")
                                             Press(vvForm, "BtnCancel")
                                         End Sub
                Application.Run(vvForm)
            Case "main"
                Dim vvForm As Object = MainForm()
                vvForm.pAppPath = vvArgs(1)
                AddHandler CType(vvForm, Form).Shown, Sub()
                                                          Console.WriteLine("shown")
                                                          If vvArgs.Length = 2 Then Exit Sub
                                                          ' Pairs of a row's title ("-" for none) and a menu item to click, then close
                                                          For i As Integer = 2 To vvArgs.Length - 2 Step 2
                                                              For Each vvItem As ListViewItem In Member(vvForm, "ListView1").Items
                                                                  vvItem.Selected = (vvItem.SubItems(1).Text = vvArgs(i))
                                                              Next
                                                              CType(Member(vvForm, vvArgs(i + 1)), ToolStripItem).PerformClick()
                                                          Next
                                                          vvForm.Close()
                                                      End Sub
                Application.Run(vvForm)
        End Select
        Console.WriteLine("returned")
    End Sub
End Module
