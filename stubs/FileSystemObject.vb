' Stand-in for Windows' Scripting Runtime (Scripting.FileSystemObject), which Mono lacks. CreateObject
' makes this class by its ProgId. It holds only what ParticleGenerator.ptcwrite calls: OpenTextFile,
' which writes the file anew as mode 2 (ForWriting) does, and the text stream's WriteLine and Close,
' with lines ending in CR LF as on Windows.
<Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject
    Public Function OpenTextFile(ByVal path As String, ByVal mode As Integer, ByVal create As Boolean) As TextStream
        Return New TextStream(New IO.StreamWriter(path, False) With {.NewLine = vbCrLf})
    End Function
End Class

Public Class TextStream
    Private ReadOnly writer As IO.StreamWriter

    Public Sub New(ByVal writer As IO.StreamWriter)
        Me.writer = writer
    End Sub

    Public Sub WriteLine(ByVal text As String)
        writer.WriteLine(text)
    End Sub

    Public Sub Close()
        writer.Close()
    End Sub
End Class
