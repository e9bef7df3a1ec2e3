Imports System.IO
Imports System.Net
Imports System.Reflection

' Starts the stand-in pay-code server for the tests and drives Form1 as a cashier would.
<CollectionDefinition("Form1")>
Public Class ServerFixture
    Implements IDisposable, ICollectionFixture(Of ServerFixture)

    Private ReadOnly server As Process = StartServer(Port)

    Public Sub New()
        ' The tests' own phone-side calls share the program's connections to the server.
        ServicePointManager.DefaultConnectionLimit = 20
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
    End Sub
End Class

Public Module Harness
    Public Const Port As Integer = 18765

    Public Function StartServer(serverPort As Integer, ParamArray update As String()) As Process
        Dim server = Process.Start(New ProcessStartInfo("mono", "PaycodeServer.exe " & serverPort & " " & String.Join(" ", update)) With {
            .UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})
        Dim deadline = Date.Now.AddSeconds(20)
        Do
            Try
                Call New WebClient().DownloadString("http://127.0.0.1:" & serverPort & "/")
            Catch ex As WebException When ex.Response IsNot Nothing
                Return server
            Catch ex As WebException When Date.Now < deadline
                Threading.Thread.Sleep(200)
            End Try
        Loop
    End Function

    ' Writes setting.ini beside the program (unless sound is Nothing: then it stays) and opens Form1 on
    ' it, as the program does at its start.
    Public Function Open(Optional sound As String = "False", Optional close As String = "close", Optional serverPort As Integer = Port) As Form1
        If sound IsNot Nothing Then File.WriteAllText(Application.StartupPath & "/setting.ini", "[System]" & vbLf & "sound=" & sound & vbLf & "close_action=" & close & vbLf &
            "ping_host=127.0.0.1" & vbLf & "api_base=http://127.0.0.1:" & serverPort & "/index.php/api/" & vbLf)
        Dim form As New Form1(), loaded As Boolean
        AddHandler form.PictureBox2.LoadCompleted, Sub() loaded = True
        ' Mono's NotifyIcon does not join the form's components, so it is disposed with the form here.
        AddHandler form.Disposed, Sub() form.NotifyIcon1.Dispose()
        form.Show()
        Assert.True(Pump(Function() loaded))
        Return form
    End Function

    ' Confirms the login code that the form shows, as WeChat would, and waits for the payment screen.
    Public Function Login(form As Form1) As Form1
        Phone("/phone/confirm_login/" & login_code)
        Assert.True(Pump(Function() form.Button1.Visible))
        Return form
    End Function

    Public Function Phone(path As String) As String
        Return New WebClient().DownloadString("http://127.0.0.1:" & Port & path)
    End Function

    ' Runs the form's events until the condition holds or the seconds pass.
    Public Function Pump(condition As Func(Of Boolean), Optional seconds As Integer = 10) As Boolean
        Dim deadline = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ' Raises a control's event through its protected On... method, as a click or a key would.
    Public Sub Raise(target As Object, onEvent As String, Optional args As EventArgs = Nothing)
        Dim method = target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).First(Function(m) m.Name = onEvent AndAlso m.GetParameters().Length = 1)
        method.Invoke(target, {If(args, EventArgs.Empty)})
    End Sub

    Public Sub PressEnter(box As Control)
        Raise(box, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
    End Sub

    ' Types the amount and the pay code and presses Enter in the pay-code box.
    Public Sub Charge(form As Form1, money As String, payCode As String)
        form.money.Text = money
        form.paycode.Text = payCode
        PressEnter(form.paycode)
    End Sub

    ' Answers the next message box with the button named by the answer; returns the box's text.
    Public Function AnswerMessageBox(action As Action, Optional answer As DialogResult = DialogResult.OK) As String
        Dim seen As String = Nothing
        Dim watcher As New Timer() With {.Interval = 100}
        AddHandler watcher.Tick, Sub()
                                     For Each box As Form In Application.OpenForms
                                         If box.GetType().Name <> "MessageBoxForm" Then Continue For
                                         seen = String.Join(" ", box.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) f.GetValue(box)))
                                         box.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = answer.ToString()).PerformClick()
                                         watcher.Stop()
                                         Exit For
                                     Next
                                 End Sub
        watcher.Start()
        action()
        watcher.Dispose()
        Return seen
    End Function
End Module
