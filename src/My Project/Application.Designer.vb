Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Welle2Mpr11.Form1
        End Sub
    End Class
End Namespace
