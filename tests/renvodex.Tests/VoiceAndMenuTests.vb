Imports System.IO

<Collection("Form1")>
Public Class VoiceAndMenuTests
    Const Reason As String = "付款码无效，请重新扫码"
    ''' <summary>
    ''' The program keeps each spoken text as a .wav named after the text in its temp folder.
    ''' </summary>
    ReadOnly spoken As String = GetTempPath() & Reason & ".wav"
    ReadOnly console As New StringWriter()

    Sub New()
        ' xUnit builds the class anew for each test, so each test starts with an empty cache and a
        ' fresh console capture.
        If Directory.Exists(GetTempPath()) Then Directory.Delete(GetTempPath(), True)
        System.Console.SetOut(console)
    End Sub

    ' A refused order: its reason is the result that is spoken.
    Private Shared Sub Refuse(form As Form1)
        Charge(form, "1", "12ab")
    End Sub

    Private Function Plays() As Integer
        ' Counts occurrences by how much removing them shortens the text: two plays of a
        ' 40-character line remove 80 characters, and 80 \ 40 = 2.
        Return (console.ToString().Length - console.ToString().Replace("MediaPlayer plays " & spoken, "").Length) \ ("MediaPlayer plays " & spoken).Length
    End Function

    <Fact>
    Sub SoundItemTurnsTheVoiceOnAndIsKept()
        Using form = Login(Open(sound:="False"))
            Refuse(form)
            Assert.False(File.Exists(spoken))
            Assert.Equal(0, Plays())
            form.声音提示ToolStripMenuItem.PerformClick()
            Assert.Equal("关闭声音提示", form.声音提示ToolStripMenuItem.Text)
            Refuse(form)
            Assert.Equal(1, Plays())
        End Using
        ' Passing Nothing keeps the setting.ini from the last Open, so the label shows the switch
        ' saved by the earlier click.
        Using form = Open(sound:=Nothing)
            Assert.Equal("关闭声音提示", form.声音提示ToolStripMenuItem.Text)
            form.声音提示ToolStripMenuItem.PerformClick()
        End Using
        Using form = Open(sound:=Nothing)
            Assert.Equal("启用声音提示", form.声音提示ToolStripMenuItem.Text)
            Assert.False(sound_switch)
        End Using
    End Sub

    <Fact>
    Sub SpokenResultIsCachedAndTheMenuClearsTheCache()
        Using form = Login(Open(sound:="True"))
            Refuse(form)
            Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(spoken), 0, 4))
            Assert.Equal(1, Plays())
            ' The refusal plays the overwritten file again and leaves it unchanged, so the cached
            ' file is reused rather than fetched anew.
            File.WriteAllText(spoken, "cached")
            Refuse(form)
            Assert.Equal(2, Plays())
            Assert.Equal("cached", File.ReadAllText(spoken))
            ' New Byte(2 * 1024 * 1024) has that upper bound, which makes 2097153 bytes; the menu
            ' item shows the folder's total of about 2mb.
            File.WriteAllBytes(GetTempPath() & "large.wav", New Byte(2 * 1024 * 1024) {})
            ' Opening the context menu works out the cache size shown in the item's text.
            Raise(form.ContextMenuStrip1, "OnOpening", New ComponentModel.CancelEventArgs())
            Assert.Equal("清除缓存(2mb)", form.清除缓存ToolStripMenuItem.Text)
            form.清除缓存ToolStripMenuItem.PerformClick()
            Assert.Empty(Directory.GetFileSystemEntries(GetTempPath()))
        End Using
    End Sub
End Class
