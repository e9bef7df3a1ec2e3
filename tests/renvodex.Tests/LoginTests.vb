Imports System.IO

''' <summary>
''' Checks how Form1 starts, from a written setting.ini or with no reachable host, and how a login
''' code turns into an auth_code and the payment screen. The tests share the "Form1" collection, so
''' they run one after another against the single server the fixture starts.
''' </summary>
<Collection("Form1")>
Public Class LoginTests
    <Fact>
    Sub StartReadsSettingsAndShowsLoginCode()
        Using form = Open(sound:="False", close:="min")
            Assert.True(form.最小化系统ToolStripMenuItem.Checked)
            Assert.False(form.关闭系统ToolStripMenuItem.Checked)
            Assert.Equal("启用声音提示", form.声音提示ToolStripMenuItem.Text)
            Assert.False(sound_switch)
            Assert.Equal(32, login_code.Length)
            Assert.EndsWith("/Wxapp/get_login_qrcode/login_code/" & login_code, form.PictureBox2.ImageLocation)
            Assert.True(form.Timer2.Enabled AndAlso form.Timer3.Enabled)
        End Using
    End Sub

    <Fact>
    Sub OfflineStartWarnsAndEndsWithTheTrayIconHidden()
        ' ping_host is an address from a range reserved for documentation, so no host answers, and
        ' the file gives no api_base either.
        File.WriteAllText(Application.StartupPath & "/setting.ini", "[System]" & vbLf & "ping_host=198.51.100.7" & vbLf)
        Using form As New Form1()
            AddHandler form.Disposed, Sub() form.NotifyIcon1.Dispose()
            ' The warning box appears during Show. Once AnswerMessageBox clicks OK, the form hides
            ' its tray icon and disposes itself, as the next two assertions check.
            Assert.Contains("无法连接到远程服务器", AnswerMessageBox(Sub() form.Show()))
            Assert.False(form.NotifyIcon1.Visible)
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Sub RenewedCodeLogsInToThePaymentScreen()
        Using form = Open()
            Dim first = login_code
            ' Clicking Label6 asks for a new login code, and the picture's address follows it.
            Raise(form.Label6, "OnClick")
            Assert.NotEqual(first, login_code)
            Assert.EndsWith(login_code, form.PictureBox2.ImageLocation)
            ' The program learns of the confirmation only by asking the server again, so the test
            ' waits with Pump rather than checking at once.
            Dim auth = Phone("/phone/confirm_login/" & login_code)
            Assert.True(Pump(Function() form.Button1.Visible))
            Assert.Contains(auth_code, auth)
            Assert.False(form.PictureBox2.Visible OrElse form.Label6.Visible)
            Assert.True(form.Panel1.Visible AndAlso form.paycode.Visible AndAlso form.Timer4.Enabled)
            ' Once logged in, both login timers stop and Timer4 takes over.
            Assert.False(form.Timer3.Enabled OrElse form.Timer2.Enabled)
        End Using
    End Sub

    <Fact>
    Sub Timer4RefreshesTheAuthCode()
        Using form = Login(Open())
            Dim old = auth_code
            Raise(form.Timer4, "OnTick")
            Assert.NotEqual(old, auth_code)
            Assert.Equal(32, auth_code.Length)
            ' The server drops the old code when it issues the new one, so refreshing the old code
            ' again gives status 0.
            Assert.Contains("""status"":0", Phone("/index.php/api/Wxapp/refresh_auth_code/auth_code/" & old))
        End Using
    End Sub
End Class
