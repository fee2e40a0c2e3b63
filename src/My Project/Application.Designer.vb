Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ParticleGenerator.Main
        End Sub
    End Class
End Namespace
