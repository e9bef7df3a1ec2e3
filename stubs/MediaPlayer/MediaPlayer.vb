' Stand-in for the Windows Media Player COM control (MediaPlayer.MediaPlayer), which this machine
' lacks: it plays no sound, and says on the console which file it was asked to play.
Namespace MediaPlayer
    Public Class MediaPlayer
        Private fileName As String

        Public Sub Open(ByVal bstrFileName As String)
            fileName = bstrFileName
        End Sub

        Public Sub Play()
            Console.WriteLine("MediaPlayer plays " & fileName)
        End Sub
    End Class
End Namespace
