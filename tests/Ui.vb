Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every form of the tests on one UI thread, as the programs run on theirs, and answers the
''' modal windows that open: message boxes from the Answers queue (OK when it is empty), other
''' dialogs with the actions in the Dialogs queue. Messages records each message box's text.
''' </summary>
Public Module Ui
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Public ReadOnly Dialogs As New Queue(Of Action(Of Form))
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly m_Handled As New HashSet(Of Form)
    Private m_Invoker As Control
    Private Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>Runs the action on the UI thread after clearing the queues and the messages; a
    ''' failure in it or in a dialog's action is thrown here, and so is a minute without an end.</summary>
    Public Sub Run(ByVal action As Action)
        If m_Invoker Is Nothing Then Start()
        Answers.Clear() : Dialogs.Clear() : Messages.Clear()
        m_Error = Nothing
        Dim vvDone As IAsyncResult = m_Invoker.BeginInvoke(Sub() Guard(action))
        If Not vvDone.AsyncWaitHandle.WaitOne(60000) Then Throw New TimeoutException("UI thread")
        If m_Error IsNot Nothing Then m_Error.Throw()
    End Sub

    Private m_Error As ExceptionDispatchInfo

    Private Sub Guard(ByVal action As Action)
        Try
            action()
        Catch ex As Exception
            If m_Error Is Nothing Then m_Error = ExceptionDispatchInfo.Capture(If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex))
        End Try
    End Sub

    Private Sub Start()
        ' The runner's domain names its folder without the trailing separator that a started
        ' program's BaseDirectory has, and the programs join file names straight onto it.
        Dim vvSetup As AppDomainSetup = GetType(AppDomain).GetProperty("SetupInformationNoCopy", Flags).GetValue(AppDomain.CurrentDomain)
        If Not vvSetup.ApplicationBase.EndsWith("/") Then vvSetup.ApplicationBase &= "/"
        Dim vvReady As New ManualResetEvent(False)
        Dim vvThread As New Thread(Sub()
                                       m_Invoker = New Control()
                                       m_Invoker.CreateControl()
                                       Dim vvTimer As New Windows.Forms.Timer With {.Interval = 100}
                                       AddHandler vvTimer.Tick, AddressOf Tick
                                       vvTimer.Start()
                                       vvReady.Set()
                                       Application.Run()
                                       m_Invoker.Dispose()
                                   End Sub) With {.IsBackground = True}
        vvThread.SetApartmentState(ApartmentState.STA)
        vvThread.Start()
        vvReady.WaitOne()
        ' The runner unloads this domain after the last test. The forms and the UI thread end
        ' first, as a program's do: left alive, the thread is aborted while it paints and the
        ' forms' finalizers run during the unload, which then fails and the summary is lost.
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub()
                                                             m_Invoker.BeginInvoke(New Action(AddressOf EndForms))
                                                             vvThread.Join(20000)
                                                         End Sub
    End Sub

    ''' <summary>Disposes SyncSAV's default forms, shown or not, and the forms still open, then ends the UI thread.</summary>
    Private Sub EndForms()
        Try
            Dim vvForms As Object = DefaultForms()
            For Each vvProp As PropertyInfo In vvForms.GetType().GetProperties()
                vvProp.SetValue(vvForms, Nothing)
            Next
            For Each vvForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                vvForm.Dispose()
            Next
        Finally
            Application.ExitThread()
        End Try
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each vvForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not vvForm.Visible OrElse Not vvForm.Modal Then
                m_Handled.Remove(vvForm)
            ElseIf m_Handled.Add(vvForm) Then
                AddHandler vvForm.VisibleChanged, Sub() If Not vvForm.Visible Then m_Handled.Remove(vvForm)
                If vvForm.GetType().Name = "MessageBoxForm" Then
                    Messages.Add(GetField(vvForm, "msgbox_text"))
                    vvForm.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
                ElseIf Dialogs.Count > 0 Then
                    Dim vvAction As Action(Of Form) = Dialogs.Dequeue()
                    vvForm.BeginInvoke(New Action(Sub()
                                                      Guard(Sub() vvAction(vvForm))
                                                      ' A dialog that its action left open is closed, so the test goes on.
                                                      If m_Error IsNot Nothing AndAlso vvForm.Visible Then vvForm.DialogResult = DialogResult.Cancel
                                                  End Sub))
                End If
            End If
        Next
    End Sub

    ''' <summary>Picks a folder in the folder dialog that is open.</summary>
    Public Function PickFolder(ByVal vvPath As String) As Action(Of Form)
        Return Sub(vvForm As Form)
                   SetField(GetField(vvForm, "owner"), "selectedPath", vvPath)
                   vvForm.DialogResult = DialogResult.OK
               End Sub
    End Function

    Public Function GetField(ByVal vvObj As Object, ByVal vvName As String) As Object
        Return FindField(vvObj, vvName).GetValue(vvObj)
    End Function

    Public Sub SetField(ByVal vvObj As Object, ByVal vvName As String, ByVal vvValue As Object)
        FindField(vvObj, vvName).SetValue(vvObj, vvValue)
    End Sub

    ''' <summary>A field of the object's class or of the nearest base class that declares it.</summary>
    Private Function FindField(ByVal vvObj As Object, ByVal vvName As String) As FieldInfo
        Dim vvType As Type = vvObj.GetType()
        Do Until vvType.GetField(vvName, Flags) IsNot Nothing
            vvType = vvType.BaseType
        Loop
        Return vvType.GetField(vvName, Flags)
    End Function

    ''' <summary>Calls a member of the program's own code, private ones included.</summary>
    Public Function CallMember(ByVal vvObj As Object, ByVal vvName As String, ParamArray vvArgs() As Object) As Object
        Return vvObj.GetType().InvokeMember(vvName, Flags Or BindingFlags.InvokeMethod, Nothing, vvObj, vvArgs)
    End Function

    ''' <summary>Clicks a button of a form.</summary>
    Public Sub Press(ByVal vvForm As Object, ByVal vvButton As String)
        CType(Member(vvForm, vvButton), Button).PerformClick()
    End Sub

    ''' <summary>Reads a property or field of the program's own code, private ones included.</summary>
    Public Function Member(ByVal vvObj As Object, ByVal vvName As String) As Object
        Dim vvProp As PropertyInfo = vvObj.GetType().GetProperty(vvName, Flags)
        If vvProp IsNot Nothing Then Return vvProp.GetValue(vvObj)
        Return GetField(vvObj, vvName)
    End Function

    ''' <summary>SyncSAV's F_Main as the program holds it: the default instance that its dialogs use.</summary>
    Public Function MainForm() As Object
        Return DefaultForm("F_Main")
    End Function

    ''' <summary>The default instance of one of SyncSAV's forms (My.Forms).</summary>
    Public Function DefaultForm(ByVal vvName As String) As Object
        Dim vvForms As Object = DefaultForms()
        Return vvForms.GetType().GetProperty(vvName).GetValue(vvForms)
    End Function

    ''' <summary>SyncSAV's My.Forms of the calling thread.</summary>
    Private Function DefaultForms() As Object
        Return GetType(SyncSAV.F_Main).Assembly.GetType("SyncSAV.My.MyProject").GetProperty("Forms", Flags).GetValue(Nothing)
    End Function

    ''' <summary>Starts this assembly's Program in a process named Tests (see build.sh).</summary>
    Public Function StartChild(ParamArray vvArgs() As String) As Process
        Dim vvExe As String = GetType(Ui).Assembly.Location
        Dim vvInfo As New ProcessStartInfo(Path.ChangeExtension(vvExe, Nothing), """" & vvExe & """ " & String.Join(" ", vvArgs)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        vvInfo.EnvironmentVariables("PATH") = RepoPath("stubs", "bin") & ":" & vvInfo.EnvironmentVariables("PATH")
        Return Process.Start(vvInfo)
    End Function

    ''' <summary>A path in the repository, from the tests' build folder.</summary>
    Public Function RepoPath(ParamArray vvParts() As String) As String
        Return Path.GetFullPath(Path.Combine({Path.GetDirectoryName(GetType(Ui).Assembly.Location), "..", "..", "..", ".."}.Concat(vvParts).ToArray()))
    End Function

    ''' <summary>Waits while the UI runs until the condition holds on the UI thread; the queues stay.</summary>
    Public Function WaitFor(ByVal vvCondition As Func(Of Boolean), Optional ByVal vvSeconds As Integer = 20) As Boolean
        Dim vvEnd As Date = Now.AddSeconds(vvSeconds)
        Do
            If CBool(m_Invoker.Invoke(vvCondition)) Then Return True
            Thread.Sleep(100)
        Loop While Now < vvEnd
        Return False
    End Function

    ''' <summary>A new empty folder under the system's temp folder.</summary>
    Public Function NewFolder() As String
        Dim vvPath As String = Path.Combine(Path.GetTempPath(), "syncsav-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(vvPath)
        Return vvPath
    End Function
End Module
