''' <summary>
''' Checks the close and minimise buttons against the chosen close action, the exit menu item, and
''' the update check against two servers.
''' </summary>
<Collection("Form1")>
Public Class WindowTests
    <Fact>
    Sub CloseButtonObeysTheChosenActionAndMinMinimises()
        Using form = Open(close:="close")
            Raise(form, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Raise(form.min, "OnClick")
            Assert.True(Pump(Function() form.WindowState = FormWindowState.Minimized))
            form.WindowState = FormWindowState.Normal
            ' With minimise chosen, the close button only minimises and the form stays alive.
            form.最小化系统ToolStripMenuItem.PerformClick()
            Raise(form.shut, "OnClick")
            Assert.True(Pump(Function() form.WindowState = FormWindowState.Minimized))
            Assert.False(form.IsDisposed)
        End Using
        ' setting.ini is kept from the first Open, so the minimise choice made there was saved.
        Using form = Open(sound:=Nothing)
            Assert.True(form.最小化系统ToolStripMenuItem.Checked)
            form.关闭系统ToolStripMenuItem.PerformClick()
            Raise(form.shut, "OnClick")
            Assert.True(form.IsDisposed)
            Assert.False(form.NotifyIcon1.Visible)
        End Using
        Using form = Open(sound:=Nothing)
            Assert.True(form.关闭系统ToolStripMenuItem.Checked)
        End Using
    End Sub

    <Fact>
    Sub ExitItemHidesTheTrayIconAndEnds()
        Using form = Open()
            form.退出系统ToolStripMenuItem.PerformClick()
            Assert.False(form.NotifyIcon1.Visible)
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Sub UpdateCheckSaysCurrentOrOffersTheNewVersion()
        Using form = Open()
            Assert.Contains("系统已是最新版本", AnswerMessageBox(Sub() Raise(form.Label4, "OnClick")))
        End Using
        ' A second server on the next port reports version 2.0 with its own date and URL, so the
        ' update check offers a new version there.
        Dim newer = StartServer(Port + 1, "2.0", "2026-12-01", "ftp://example.com/renvodex")
        Try
            Using form = Open(serverPort:=Port + 1)
                Dim offer = AnswerMessageBox(Sub() Raise(form.Label4, "OnClick"), DialogResult.Yes)
                Assert.Contains("新版本:2.0", offer)
                Assert.Contains("更新时间:2026-12-01", offer)
            End Using
        Finally
            ' Kill runs in Finally so that the extra server does not outlive a failed assertion.
            newer.Kill()
        End Try
    End Sub
End Class
