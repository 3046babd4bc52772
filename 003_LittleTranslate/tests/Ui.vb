Imports System.Diagnostics
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Each test runs in a process of its own, as the program runs: it starts the program from its
''' entry point on a thread of its own and drives its windows from the test's thread. Message
''' boxes are modal: Answer waits for the next one, presses the given button and returns its text.
''' </summary>
Public Module Ui
    Private app As Thread
    Private apart As Boolean
    Private Const Patience As Integer = 60000
    Private Const Passed As String = "test passed"
    Private ReadOnly shownRaised As FieldInfo = GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance)

    ''' <summary>The process of one test: runs the test method named by its arguments (type, method).</summary>
    Public Sub Main(args As String())
        apart = True
        Try
            Dim t = Type.GetType(args(0))
            t.GetMethod(args(1)).Invoke(Activator.CreateInstance(t), Nothing)
            Console.WriteLine(Passed)
            Environment.Exit(0)
        Catch ex As TargetInvocationException
            Console.WriteLine(ex.InnerException.ToString())
            Environment.Exit(1)
        End Try
    End Sub

    ''' <summary>
    ''' In the test runner, runs the test method again in a new process of this assembly, with this
    ''' process's environment (HOME, DISPLAY), fails with its output unless it passed, and returns
    ''' True; in that process it returns False and the test goes on.
    ''' </summary>
    Public Function RanInItsOwnProcess(test As Action) As Boolean
        If apart Then Return False
        Dim me_ = Assembly.GetExecutingAssembly().Location
        Dim info As New ProcessStartInfo(Process.GetCurrentProcess().MainModule.FileName,
            """" & me_ & """ " & test.Method.DeclaringType.FullName & " " & test.Method.Name) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True,
            .WorkingDirectory = Path.GetDirectoryName(me_)}
        Dim output As New System.Text.StringBuilder
        Dim add = Sub(s As Object, e As DataReceivedEventArgs)
                      SyncLock output
                          output.AppendLine(e.Data)
                      End SyncLock
                  End Sub
        Using p As New Process With {.StartInfo = info}
            AddHandler p.OutputDataReceived, add
            AddHandler p.ErrorDataReceived, add
            p.Start()
            p.BeginOutputReadLine()
            p.BeginErrorReadLine()
            If Not p.WaitForExit(3 * Patience) Then p.Kill()
            p.WaitForExit()
        End Using
        SyncLock output
            Assert.True(output.ToString().Contains(Passed), output.ToString())
        End SyncLock
        Return True
    End Function

    ''' <summary>Starts the program with the given settings file text (Nothing: no file).</summary>
    Public Sub Start(Optional settingsXml As String = Nothing)
        Directory.CreateDirectory(Path.GetDirectoryName(Settings.FilePath))
        File.Delete(Settings.FilePath)
        If settingsXml IsNot Nothing Then File.WriteAllText(Settings.FilePath, settingsXml)
        app = New Thread(Sub() GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}}))
        app.IsBackground = True
        app.SetApartmentState(ApartmentState.STA)
        app.Start()
    End Sub

    ''' <summary>A settings file whose trial started the given number of days ago.</summary>
    Public Function TrialStartedDaysAgo(days As Integer) As String
        Return "<Settings><td>" & Now.AddDays(-days).ToString("yyyyMMdd") & "</td><ver>1_21</ver>" &
               "<VersionUp>移行完了_スパムメールチェック対応</VersionUp></Settings>"
    End Function

    ''' <summary>
    ''' Closes the main window once it takes input (Mono ignores closing a disabled form, and a
    ''' modal window such as the progress window Form6 disables the others) and waits for the
    ''' program to end.
    ''' </summary>
    Public Sub Quit()
        Dim main = WaitForm(Of Form1)()
        Dim until = Now.AddMilliseconds(Patience)
        While Not app.Join(500)
            If Now > until Then Throw New TimeoutException("the program did not end")
            If main.Visible Then main.BeginInvoke(Sub() If main.Enabled AndAlso main.Visible Then main.Close())
        End While
    End Sub

    Private Function OpenForms() As Form()
        Try
            Return Application.OpenForms.Cast(Of Form)().ToArray()
        Catch ex As InvalidOperationException
            Return {}
        End Try
    End Function

    Public Function WaitForm(Of T As Form)() As T
        Return CType(WaitForm(Function(f) TypeOf f Is T, GetType(T).Name), T)
    End Function

    ''' <summary>
    ''' Waits for a window that fits, shown with its Load done: Mono makes a form visible before
    ''' its Load runs, and sets shown_raised once Shown has followed.
    ''' </summary>
    Public Function WaitForm(found As Func(Of Form, Boolean), Optional what As String = "window") As Form
        Dim until = Now.AddMilliseconds(Patience)
        Do
            For Each f In OpenForms()
                If found(f) AndAlso f.Visible AndAlso CBool(shownRaised.GetValue(f)) Then Return f
            Next
            Thread.Sleep(50)
        Loop While Now < until
        Throw New TimeoutException("no " & what & " was shown")
    End Function

    ''' <summary>Waits until the window is closed.</summary>
    Public Sub WaitClosed(f As Form)
        Dim until = Now.AddMilliseconds(Patience)
        While OpenForms().Contains(f) AndAlso f.Visible
            If Now > until Then Throw New TimeoutException(f.Name & " stayed open")
            Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>Runs the action on the window's thread and waits for it (no message box may open in it).</summary>
    Public Sub OnUi(f As Form, action As Action)
        f.Invoke(action)
    End Sub

    ''' <summary>Starts the action on the window's thread without waiting (for one that opens a message box).</summary>
    Public Sub Later(f As Form, action As Action)
        f.BeginInvoke(action)
    End Sub

    ''' <summary>
    ''' Clicks the button as a user does, once it takes clicks (while a modal window such as the
    ''' progress window is up, the others are disabled). Does not wait for what the click opens.
    ''' </summary>
    Public Sub Click(b As Button)
        Dim until = Now.AddMilliseconds(Patience)
        Do
            Dim tried = False, clicked = False
            b.BeginInvoke(Sub()
                              clicked = b.CanSelect
                              tried = True
                              If clicked Then b.PerformClick()
                          End Sub)
            While Not tried
                Thread.Sleep(20)
            End While
            If clicked Then Return
            Thread.Sleep(100)
        Loop While Now < until
        Throw New TimeoutException(b.Name & " took no click")
    End Sub

    ''' <summary>A port of 127.0.0.1 where nothing listens now.</summary>
    Public Function FreePort() As Integer
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
    End Function

    ''' <summary>Presses the given button of the next message box and returns its text.</summary>
    Public Function Answer(Optional result As DialogResult = DialogResult.OK) As String
        Dim box = WaitForm(Function(f) f.GetType().Name = "MessageBoxForm", "message box")
        Dim text = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
        box.Invoke(Sub() box.DialogResult = result)
        WaitClosed(box)
        Return text
    End Function
End Module
