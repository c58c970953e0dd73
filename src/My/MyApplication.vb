Namespace My
    ' The startup opens the default instance Form1, which Module_SaveLoad reads and writes.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CyreNia.Form1
        End Sub
    End Class
End Namespace
