Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Dorterix.Form1
        End Sub
    End Class
End Namespace
