Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.VDesktop.frmmain
        End Sub
    End Class
End Namespace
